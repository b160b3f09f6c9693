/*
 * Turns strings into DES-encrypted Base64 text and back, using a key cut to eight characters and
 * the shared _IV. Encode writes the text through an encrypting CryptoStream into memory and
 * returns the bytes as Base64. Decode maps % escapes back, undoes the Base64 and reads the text
 * through a decrypting stream. A round trip works only when both calls pick the same key and see
 * the same _IV.
 */
using System;
using System.Text;
using System.Security.Cryptography;
using System.IO;

namespace UpdateFile.Lh.Security
{
    /// <summary>
    /// 对称解密算法加、解密类
    /// 采用默认密钥_KEY进行加密解密。
    /// 加密数据时注意加密Key长度和数据的字局数
    /// 最好按byte位来处理
    /// </summary>
    public class DES
    {
        /// <summary>
        /// Default key, used whenever the given key is blank or shorter than eight characters; only
        /// its first eight characters are taken.
        /// </summary>
        public static string _KEY = "Welcome!";
        /// <summary>
        /// Both methods turn this into UTF-8 bytes as the IV, so changing it stops text encoded
        /// earlier from decoding.
        /// </summary>
        public static string _IV = "!@#$%^&*";

        /// <summary>
        /// 字符串加密
        /// </summary>
        /// <param name="data">被存入明文字符串</param>
        /// <param name="deskey">密钥必须是八个</param>
        /// <returns></returns>
        public static string Encode(string data, string deskey = "")
        {

            //创建DES算法提供的解密类
            DESCryptoServiceProvider des = new DESCryptoServiceProvider();
            //如果密钥为空或不足8位转化为默认密钥
            if (string.IsNullOrWhiteSpace(deskey) || deskey.Length < 8)
            {
                deskey = _KEY.Substring(0, 8);
            }
            else
            {
                // Longer keys are cut, e.g. "abcdefghij" becomes "abcdefgh", so keys sharing their
                // first eight characters act as the same key.
                deskey = deskey.Substring(0, 8);
            }
            //用于加密的字节数组
            byte[] key = System.Text.Encoding.UTF8.GetBytes(deskey);
            byte[] iv = System.Text.Encoding.UTF8.GetBytes(_IV);
            MemoryStream ms = new MemoryStream(); //用于创建存储储加密后的数据的内存对象
            //创建指定的DES用于写操作的加密流对象CryptoStream
            CryptoStream cst = new CryptoStream(ms, des.CreateEncryptor(key, iv), CryptoStreamMode.Write);
            StreamWriter tsw = new StreamWriter(cst); //创建流编写对象
            tsw.Write(data); //对指定的编码流进行加密数据
            tsw.Flush(); //清除指定编码的流
            // Writes the final padded block; without it the last partial block would be missing
            // from ms.
            cst.FlushFinalBlock(); //清除加密编码流
            tsw.Flush();
            //将加密的信息返回
            string result = System.Convert.ToBase64String(ms.GetBuffer(), 0, (int)ms.Length);
            return result;
        }
        /// <summary>
        /// 字符串解密
        /// </summary>
        /// <param name="data">已加密字符串</param>
        /// <param name="deskey">密钥必须是八个，为空时使用默认密钥</param>
        /// <returns></returns>
        public static String Decode(string data, string deskey = "")
        {
            String result;
            //如果密钥为空或不足8位转化为默认密钥
            if (string.IsNullOrWhiteSpace(deskey) || deskey.Length < 8)
            {
                deskey = _KEY.Substring(0, 8);
            }
            else
            {
                deskey = deskey.Substring(0, 8);
            }
            if (string.IsNullOrWhiteSpace(data))
            {
                result = "";
                return result;
            }
            //用于解密的字节数组
            byte[] key = System.Text.Encoding.UTF8.GetBytes(deskey);
            byte[] iv = System.Text.Encoding.UTF8.GetBytes(_IV);

            byte[] dataArrayByte;
            try
            {
                // This must run before the % rule, otherwise "%3D" would turn into "+3D" instead
                // of "=".
                data = data.Replace("%3D", "=");
                data = data.Replace("%", "+");

                dataArrayByte = System.Convert.FromBase64String(data);
            }
            catch (Exception)
            {
                // Text that is not valid Base64 yields null, while blank input yields an empty
                // string above.
                result = null;
                return result;
            }

            //创建DES算法提供的解密类
            DESCryptoServiceProvider des = new DESCryptoServiceProvider();

            MemoryStream ms = new MemoryStream(dataArrayByte);//用于创建存储储加密后的数据的内存对象
            //创建指定的DES用于读操作的加密流对象CryptoStream
            CryptoStream cst = new CryptoStream(ms, des.CreateDecryptor(key, iv), CryptoStreamMode.Read);
            StreamReader tsr = new StreamReader(cst);
            result = tsr.ReadToEnd();
            return result;
        }
    }
}
