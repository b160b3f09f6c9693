/*
 * Converts objects to and from strings in three formats: JSON and XML text encoded as UTF-8
 * through DataContractJsonSerializer, XmlSerializer and DataContractSerializer, and
 * BinaryFormatter output carried as Base64. Each static method holds no state. A serialize method
 * writes into a MemoryStream, rewinds it and copies its full length into a byte array. A
 * deserialize method writes the string's bytes into a fresh stream, rewinds it and reads one
 * object back. Binary deserialization sends type lookup through the nested binder, so its input
 * should come from the matching serialize method.
 */
using System;
using System.IO;
using System.Runtime.Serialization;
using System.Runtime.Serialization.Formatters;
using System.Runtime.Serialization.Formatters.Binary;
using System.Runtime.Serialization.Json;
using System.Text;
using System.Xml.Serialization;

namespace UpdateFile.Qt.Serialization
{
    public class Serialization
    {
        //序列化对象为String
        public static string JsonSerialization(object VObject)
        {
            DataContractJsonSerializer VJson;
            MemoryStream VMStream;
            // The serializer is built from the runtime type of VObject, so a null argument fails
            // here before any stream exists.
            VJson = new DataContractJsonSerializer(VObject.GetType());
            VMStream = new MemoryStream();
            VJson.WriteObject(VMStream, VObject);
            // WriteObject leaves the position at the end. Without rewinding, Read copies nothing
            // and the array stays all zeros.
            VMStream.Position = 0;
            byte[] VBytes = new byte[VMStream.Length];
            VMStream.Read(VBytes, 0, VBytes.Length);
            VMStream.Close();

            return Encoding.UTF8.GetString(VBytes);
        }
        //反序列化对象
        public static object JsonDeSerialization(string Context, Type VObject)
        {
            object VBack;
            DataContractJsonSerializer VJson;
            MemoryStream VMStream;
            byte[] VBytes;
            // Here the caller supplies the type, so the JSON must fit that type's data contract
            // for ReadObject to succeed.
            VJson = new DataContractJsonSerializer(VObject);
            VMStream = new MemoryStream();
            VBytes = Encoding.UTF8.GetBytes(Context);
            VMStream.Write(VBytes, 0, VBytes.Length);
            // Rewinding is needed because Write moved the position past the last byte.
            VMStream.Position = 0;
            VBack = VJson.ReadObject(VMStream);
            VMStream.Close();

            return VBack;
        }
        // 序列化
        public static string BinarySerialization(object Vobject)
        {
            BinaryFormatter Binary;
            MemoryStream VMStream;
            byte[] VBytes;
            Binary = new BinaryFormatter();
            VMStream = new MemoryStream();
            Binary.Serialize(VMStream, Vobject);
            VMStream.Position = 0;
            VBytes = new byte[VMStream.Length];
            VMStream.Read(VBytes, 0, VBytes.Length);

            // Base64 turns every 3 bytes into 4 characters, so a 10-byte payload becomes 16
            // characters with padding.
            return Convert.ToBase64String(VBytes);
        }

        // 反序列化
        public static object BinaryDeSerialization(string VContent)
        {
            BinaryFormatter VFormatter;
            MemoryStream VMstream;
            byte[] VBytes;
            VFormatter = new BinaryFormatter();
            VMstream = new MemoryStream();
            // Full assembly style and full filter level are set, and type resolution is handed to
            // UBinder so that names resolve against this assembly.
            VFormatter.AssemblyFormat = FormatterAssemblyStyle.Full;
            VFormatter.FilterLevel = TypeFilterLevel.Full;
            VFormatter.Binder = new UBinder();
            // Text that is not valid Base64 throws here, before anything reaches the formatter.
            VBytes = Convert.FromBase64String(VContent);
            VMstream.Write(VBytes, 0, VBytes.Length);
            VMstream.Position = 0;

            return VFormatter.Deserialize(VMstream);
        }

        //序列化为Xml String
        public static string XmlSerialization(object VObject)
        {
            XmlSerializer VXS;
            MemoryStream VMStream;
            VXS = new XmlSerializer(VObject.GetType());
            VMStream = new MemoryStream();
            // The XML bytes are decoded as UTF-8 below, which matches the serializer's default
            // stream encoding.
            VXS.Serialize(VMStream, VObject);
            VMStream.Position = 0;
            byte[] VBytes = new byte[VMStream.Length];
            VMStream.Read(VBytes, 0, VBytes.Length);

            return Encoding.UTF8.GetString(VBytes);
        }

        //反序列化xmlObject
        public static object XmlDeSerialization(string VContent, Type VType)
        {
            XmlSerializer VXS;
            byte[] VBytes;
            MemoryStream VMStream;
            VXS = new XmlSerializer(VType);
            VBytes = Encoding.UTF8.GetBytes(VContent);
            VMStream = new MemoryStream();
            VMStream.Write(VBytes, 0, VBytes.Length);
            VMStream.Position = 0;

            return VXS.Deserialize(VMStream);
        }

        //dotnet序列化为string
        public static string DataSerialization(object VObject)
        {
            DataContractSerializer VDCS;
            MemoryStream VMS;
            // As with the JSON path, the runtime type drives the contract, and the output is XML
            // text.
            VDCS = new DataContractSerializer(VObject.GetType());
            VMS = new MemoryStream();
            VDCS.WriteObject(VMS, VObject);
            VMS.Position = 0;
            byte[] VBytes = new byte[VMS.Length];
            VMS.Read(VBytes, 0, VBytes.Length);

            return Encoding.UTF8.GetString(VBytes);
        }

        //反序列化
        public static object DataDeSerialization(string VContent, Type VType)
        {
            DataContractSerializer VDCS;
            byte[] VBytes;
            MemoryStream VMS;
            VDCS = new DataContractSerializer(VType);
            VBytes = Encoding.UTF8.GetBytes(VContent);
            VMS = new MemoryStream();
            VMS.Write(VBytes, 0, VBytes.Length);
            VMS.Position = 0;
            return VDCS.ReadObject(VMS);
        }
        /// <summary>
        /// Resolves each type name read from a binary stream by looking it up only in the executing
        /// assembly, ignoring the assembly name that was recorded.
        /// </summary>
        public class UBinder : SerializationBinder
        {
            public override Type BindToType(string assemblyName, string typeName)
            {
                Type BindToType;
                var assembly = System.Reflection.Assembly.GetExecutingAssembly();
                BindToType = assembly.GetType(typeName);
                if (BindToType == null)
                {
                    // Throwing instead of returning null stops deserialization with a message
                    // naming the unknown type and the assembly that was searched.
                    throw new SerializationException("Type '" + typeName + "' is not defined in " + assembly.GetName().Name + ".");
                }
                return BindToType;
            }
        }
    }
}
