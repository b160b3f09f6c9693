/*
 * Builds MD5 hex digests of a string (full or middle part, lowercase), of a string salted with the
 * digest of "md5", and of a file's bytes. Each method is static and makes its own MD5 object, so
 * calls share no state. GetMd5 spells its digest in lowercase, while GetMd52 and GetFileHash
 * return uppercase hex without dashes.
 */
using System;
using System.Text;
using System.Security.Cryptography;
using System.IO;
using Microsoft.VisualBasic;

namespace UpdateFile.Lh.Security
{
    public class MD5_
    {
        public MD5_() { }
        /// <summary>
        /// 获取16,32位MD5加密结果
        /// </summary>
        /// <param name="content">MD5加密前的字符串</param>
        /// <param name="cortysize">加密格式 16位或者32位</param>
        /// <returns></returns>
        public static String GetMd5(string content, int cortysize = 32)
        {
            string result = "";
            //Step2校验加密位数
            byte[] data = Encoding.ASCII.GetBytes(content);

            byte[] hash = MD5.Create().ComputeHash(data);

            if (cortysize == 32)
            {
                for (int i = 0; i <= 15; i++)
                {
                    // Conversion.Hex drops leading zeros, so the pad is needed: byte 10 gives "A",
                    // padded to "0A", then "0a".
                    result = result + Conversion.Hex(hash[i]).PadLeft(2, '0').ToLower();
                }
            }
            else if (cortysize == 16)
            {
                // Bytes 4 to 11 are 8 bytes, i.e. the middle 16 of the 32 hex characters.
                for (int i = 4; i <= 11; i++)
                {
                    result = result + Conversion.Hex(hash[i]).PadLeft(2, '0').ToLower();
                }
            }
            else
            {
                // Any size other than 16 or 32 falls back to the full 32-character form.
                for (int i = 0; i <= 15; i++)
                {
                    result = result + Conversion.Hex(hash[i]).PadLeft(2, '0').ToLower();
                }
            }
            return result;
        }
        /// <summary>
        /// 获取大小写32位加密结果
        /// </summary>
        /// <param name="argInput">参数字符串</param>
        /// <returns></returns>
        public static string GetMd52(string argInput)
        { 
            string s = "md5";
            MD5CryptoServiceProvider md5 = default(MD5CryptoServiceProvider);
            md5 = new MD5CryptoServiceProvider();
            try
            {
                string str1 = BitConverter.ToString(md5.ComputeHash(Encoding.Default.GetBytes(argInput))).Replace("-", "");
                string str2 = BitConverter.ToString(md5.ComputeHash(Encoding.Default.GetBytes(s))).Replace("-", "");

                // Hashes the 64-character string made of the input's hex digest followed by the
                // digest of "md5", giving 32 uppercase hex characters.
                System.String result = BitConverter.ToString(md5.ComputeHash(Encoding.Default.GetBytes(str1 + str2))).Replace("-", "");
                return result;
            }
            finally
            {
                if (md5 != null)
                {
                    md5.Dispose();
                }
            }
        }

        /// <summary>
        /// 获取文件MD5值
        /// </summary>
        /// <param name="argFilePath">文件路径</param>
        /// <returns></returns>
        public static string GetFileHash(string argFilePath)
        {
            string egg;
            MD5CryptoServiceProvider md5 = default(MD5CryptoServiceProvider);
            FileStream fs = default(FileStream);
            md5 = new MD5CryptoServiceProvider();
            try
            {
                // FileShare.Read lets other readers open the file meanwhile; a missing file throws
                // here and the exception leaves the method.
                fs = new FileStream(argFilePath, FileMode.Open, FileAccess.Read, FileShare.Read);
                try
                {
                    //注意 操作文件 流 类  
                    egg = BitConverter.ToString(md5.ComputeHash(fs)).Replace("-", "");
                }
                finally
                {
                    if (fs != null)
                    {
                        fs.Dispose();
                    }
                }
            }
            finally
            {
                if (md5 != null)
                {
                    md5.Dispose();
                }
            }
            return egg;
        }
    }
}
