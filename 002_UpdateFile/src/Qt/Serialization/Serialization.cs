using System;
using System.IO;
using System.Runtime.Serialization;
using System.Runtime.Serialization.Formatters;
using System.Runtime.Serialization.Formatters.Binary;
using System.Runtime.Serialization.Json;
using System.Text;
using System.Xml.Serialization;
using Microsoft.VisualBasic.CompilerServices;

namespace UpdateFile.Qt.Serialization
{
    public class Serialization
    {
        //序列化对象为String
        public static string JsionSerialization(object VObject)
        {
            string JsionSerialization = default;
            DataContractJsonSerializer VJsion;
            MemoryStream VMStream;
            VJsion = new DataContractJsonSerializer(VObject.GetType());
            VMStream = new MemoryStream();
            VJsion.WriteObject(VMStream, VObject);
            {
                var withBlock = VMStream;
                withBlock.Position = 0;
                byte[] VBytes = new byte[Conversions.ToInteger(withBlock.Length - 1L) + 1];
                withBlock.Read(VBytes,0,Conversions.ToInteger(withBlock.Length));
                string VString = Encoding.UTF8.GetString(VBytes);
                JsionSerialization = VString;
                withBlock.Close();
            }

            return JsionSerialization;
        }
        //反序列化对象
        public static object JsionDeSerialization(string Context, Type VObject)
        {
            object JsionDeSerialization = default;
            DataContractJsonSerializer VJsion;
            MemoryStream VMStream;
            byte[] VBytes;
            VJsion = new DataContractJsonSerializer(VObject);
            VMStream = new MemoryStream();
            VBytes = (byte[])Encoding.UTF8.GetBytes(Context);
            {
                var withBlock = VMStream;
                withBlock.Write(VBytes, 0, VBytes.Length);
                withBlock.Position = 0;
                object VBack = VJsion.ReadObject(withBlock);
                JsionDeSerialization = VBack;
                withBlock.Close();
            }

            return JsionDeSerialization;
        }
        // 序列化
        public static string BinarySerialization(object Vobject)
        {
            string BinarySerialization = default;
            BinaryFormatter Binary;
            MemoryStream VMStream;
            byte[] VBytes;
            Binary = new BinaryFormatter();
            VMStream = new MemoryStream();
            Binary.Serialize(VMStream, Vobject);
            VMStream.Position = 0;
            VBytes = new byte[Conversions.ToInteger(VMStream.Length - 1L) + 1];
            VMStream.Read(VBytes,0,Conversions.ToInteger(VMStream.Length));
            string VString = Convert.ToBase64String(VBytes);
            BinarySerialization = VString;

            return BinarySerialization;
        }

        // 反序列化
        public static object BinaryDeSerialization(string VContent)
        {
            object BinaryDeSerialization = default;
            BinaryFormatter VFormatter;
            MemoryStream VMstream;
            byte[] VBytes;
            VFormatter = new BinaryFormatter();
            VMstream = new MemoryStream();
            VFormatter.AssemblyFormat = FormatterAssemblyStyle.Full;
            VFormatter.FilterLevel = TypeFilterLevel.Full;
            VFormatter.Binder = new UBinder();
            {
                var withBlock = VMstream;
                VBytes = (byte[])Convert.FromBase64String(VContent);
                withBlock.Write(VBytes, 0, VBytes.Length);
                withBlock.Position = 0;
                object VBack = VFormatter.Deserialize(withBlock);
                BinaryDeSerialization = VBack;
            }

            return BinaryDeSerialization;
        }

        //序列化为Xml String
        public static string XmlSerialization(object VObject)
        {
            string XmlSerialization = default;
            XmlSerializer VXS;
            MemoryStream VMStream;
            VXS = new XmlSerializer(VObject.GetType());
            VMStream = new MemoryStream();
            VXS.Serialize(VMStream, VObject);
            VMStream.Position = 0;
            byte[] VBytes;
            {
                var withBlock = VMStream;
                VBytes = new byte[Conversions.ToInteger(withBlock.Length - 1L) + 1];
                withBlock.Read(VBytes, 0, VBytes.Length);
            }

            string VString = Encoding.UTF8.GetString(VBytes);
            XmlSerialization = VString;
            return XmlSerialization;
        }

        //反序列化xmlObject
        public static object XmlDeSerialization(string VContent, Type VType)
        {
            object XmlDeSerialization = default;
            XmlSerializer VXS;
            byte[] VBytes;
            MemoryStream VMStream;
            VXS = new XmlSerializer(VType);
            VBytes = (byte[])Encoding.UTF8.GetBytes(VContent);
            VMStream = new MemoryStream();
            {
                var withBlock = VMStream;
                withBlock.Write(VBytes, 0, VBytes.Length);
                withBlock.Position = 0;
                object VBack = VXS.Deserialize(withBlock);
                XmlDeSerialization = VBack;
            }

            return XmlDeSerialization;
        }

        //dotnet序列化为string
        public static string DataSerialization(object VObject)
        {
            string DataSerialization = default;
            DataContractSerializer VDCS;
            MemoryStream VMS;
            VDCS = new DataContractSerializer(VObject.GetType());
            VMS = new MemoryStream();
            VDCS.WriteObject(VMS, VObject);
            VMS.Position = 0;
            byte[] VBytes;
            {
                var withBlock = VMS;
                VBytes = new byte[Conversions.ToInteger(withBlock.Length - 1L) + 1];
                withBlock.Read(VBytes, 0, VBytes.Length);
            }

            string VString = Encoding.UTF8.GetString(VBytes);
            DataSerialization = VString;
            return DataSerialization;
        }

        //反序列化
        public static object DataDeSerialization(string VContent, Type VType)
        {
            object DataDeSerialization = default;
            DataContractSerializer VDCS;
            byte[] VBytes;
            MemoryStream VMS;
            VDCS = new DataContractSerializer(VType);
            VBytes = (byte[])Encoding.UTF8.GetBytes(VContent);
            VMS = new MemoryStream();
            VMS.Write(VBytes, 0, VBytes.Length);
            VMS.Position = 0;
            object Vback = VDCS.ReadObject(VMS);
            DataDeSerialization = Vback;
            return DataDeSerialization;
        }
        public class UBinder : SerializationBinder
        {
            public override Type BindToType(string assemblyName, string typeName)
            {
                Type BindToType;
                var assembly = System.Reflection.Assembly.GetExecutingAssembly();
                BindToType = assembly.GetType(typeName);
                if (BindToType == null)
                {
                    throw new SerializationException("Type '" + typeName + "' is not defined in " + assembly.GetName().Name + ".");
                }
                return BindToType;
            }
        }
    }
}
