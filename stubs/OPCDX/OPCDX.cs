// STAND-IN: not the OPCDX library. It holds only the members of OPCDX.Type and OPCDX.Convert that
// 005's value editor (EditObjectValue.cs) calls: the .NET simple types mapped to their XML Schema
// names, and real conversions between them.
using System.Globalization;
using System.Xml;

namespace OPCDX
{
    /// <summary>Maps .NET simple types to XML Schema type names and back.</summary>
    public static class Type
    {
        const string Xsd = "http://www.w3.org/2001/XMLSchema";

        static readonly string[] Names =
        {
            "boolean", "byte", "short", "int", "long", "unsignedByte", "unsignedShort", "unsignedInt",
            "unsignedLong", "float", "double", "decimal", "dateTime", "string", "anyType",
        };

        static readonly System.Type[] SystemTypes =
        {
            typeof(bool), typeof(sbyte), typeof(short), typeof(int), typeof(long), typeof(byte), typeof(ushort), typeof(uint),
            typeof(ulong), typeof(float), typeof(double), typeof(decimal), typeof(System.DateTime), typeof(string), typeof(object),
        };

        /// <summary>The types a value can be given, as qualified names.</summary>
        public static XmlQualifiedName[] GetSelectionQNames()
        {
            return System.Array.ConvertAll(Names, n => new XmlQualifiedName(n, Xsd));
        }

        /// <summary>The names of GetSelectionQNames, in the same order.</summary>
        public static string[] GetSelectionNames()
        {
            return (string[])Names.Clone();
        }

        public static XmlQualifiedName GetQName(System.Type type)
        {
            int i = System.Array.IndexOf(SystemTypes, type);
            return new XmlQualifiedName(i < 0 ? "anyType" : Names[i], Xsd);
        }

        public static XmlQualifiedName GetQName(object value)
        {
            return GetQName(value == null ? typeof(object) : value.GetType());
        }

        public static string GetName(object value)
        {
            return GetQName(value).Name;
        }

        public static System.Type GetSystemType(XmlQualifiedName name)
        {
            int i = System.Array.IndexOf(Names, name.Name);
            return i < 0 ? typeof(object) : SystemTypes[i];
        }
    }

    /// <summary>Converts values between the simple types of OPCDX.Type.</summary>
    public static class Convert
    {
        /// <summary>The value converted to the named type, or null when it does not convert.</summary>
        public static object ChangeType(object value, XmlQualifiedName type)
        {
            System.Type target = Type.GetSystemType(type);
            try
            {
                if (target == typeof(object) || target.IsInstanceOfType(value)) return value;
                if (target == typeof(bool) && value is string)
                {
                    string s = ((string)value).Trim();
                    return s == "1" || (s != "0" && bool.Parse(s));
                }
                return System.Convert.ChangeType(value, target, CultureInfo.InvariantCulture);
            }
            catch (System.FormatException) { return null; }
            catch (System.InvalidCastException) { return null; }
            catch (System.OverflowException) { return null; }
        }
    }
}
