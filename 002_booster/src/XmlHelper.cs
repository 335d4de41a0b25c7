/*
 * Extension methods that write an object to an XML file and read one back with XmlSerializer. They
 * share one static lock, so no two calls in this process touch files at once. Both catch every
 * exception, pass its message to the optional callback, and report failure as false or default(T).
 */
using System;
using System.IO;
using System.Xml.Serialization;

namespace booster
{
    // serialize to xml file / deserialize from xml file
    public static class XmlHelper
    {
        // serialize
        public static bool SerializeXml<T>(this T t, string path, Action<string> message = null)
        {
            bool isSuccess = false;

            lock(_lockObj)
            {
                try
                {
                    XmlSerializer xmlSerializer = new XmlSerializer(typeof(T));
                    // FileMode.Create replaces any existing file.
                    using (FileStream destFs = new FileStream(path, FileMode.Create, FileAccess.Write))
                    {
                        xmlSerializer.Serialize(destFs, t);
                    }
                    isSuccess = true;
                }
                catch (Exception e)
                {
                    if (message != null) { message(e.Message); }
                    isSuccess = false;
                }
            }

            return isSuccess;
        }

        // deserialize
        public static T DeserializeXml<T>(this T t, string path, Action<string> message = null)
        {
            lock(_lockObj)
            {
                try
                {
                    // The t argument only fixes T, and its value is not read.
                    var deserializer = new XmlSerializer(typeof(T));
                    using (var srcFs = new FileStream(path, FileMode.Open, FileAccess.Read))
                    {
                        var deserialized = deserializer.Deserialize(srcFs);
                        if (deserialized != null && deserialized is T)
                        {
                            return (T)deserialized;
                        }
                    }
                    if (message != null) { message("assert(false)"); }
                    // Reached when deserialization yields null or another type. default(T) is null
                    // for reference types such as ShowSettings.
                    return default(T);
                }
                catch (Exception e)
                {
                    if (message != null) { message(e.Message); }
                    return default(T);
                }
            }
        }

        // 排他処理用
        static object _lockObj = new object();
    }
}
