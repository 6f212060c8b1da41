// Stand-in for the Jet engine's data types: maps a SQLite column's declared type to the DAO type,
// size and .NET value Jet would give, and turns values into what the SQLite file stores.
using System;
using System.Globalization;
using System.IO;
using System.Text.RegularExpressions;

namespace DAO
{
    internal static class JetTypes
    {
        public static DataTypeEnum FromDeclared(string decl, out int size)
        {
            string d = (decl ?? "").Trim().ToUpperInvariant();
            var m = Regex.Match(d, @"\(\s*(\d+)");
            size = 0;
            DataTypeEnum t;
            if (d.Length == 0) t = DataTypeEnum.dbText;
            else if (Regex.IsMatch(d, "^(BIT|BOOL|BOOLEAN|YESNO|LOGICAL)")) t = DataTypeEnum.dbBoolean;
            else if (Regex.IsMatch(d, "^(BYTE|TINYINT|INTEGER1)")) t = DataTypeEnum.dbByte;
            else if (Regex.IsMatch(d, "^(SMALLINT|SHORT|INTEGER2)")) t = DataTypeEnum.dbInteger;
            else if (Regex.IsMatch(d, "^BIGINT")) t = DataTypeEnum.dbBigInt;
            else if (Regex.IsMatch(d, "^(INT|LONG|COUNTER|AUTOINCREMENT|IDENTITY)")) t = DataTypeEnum.dbLong;
            else if (Regex.IsMatch(d, "^(CURRENCY|MONEY|SMALLMONEY)")) t = DataTypeEnum.dbCurrency;
            else if (Regex.IsMatch(d, "^(REAL|SINGLE|FLOAT4|IEEESINGLE)")) t = DataTypeEnum.dbSingle;
            else if (Regex.IsMatch(d, "^(FLOAT|DOUBLE|NUMBER|IEEEDOUBLE)")) t = DataTypeEnum.dbDouble;
            else if (Regex.IsMatch(d, "^(DECIMAL|NUMERIC|DEC)")) t = DataTypeEnum.dbDecimal;
            else if (Regex.IsMatch(d, "^(DATE|TIME|SMALLDATETIME)")) t = DataTypeEnum.dbDate;
            else if (Regex.IsMatch(d, "^(MEMO|LONGTEXT|LONGCHAR|NOTE|NTEXT|CLOB)")) t = DataTypeEnum.dbMemo;
            else if (Regex.IsMatch(d, "^(GUID|UNIQUEIDENTIFIER)")) t = DataTypeEnum.dbGUID;
            else if (Regex.IsMatch(d, "^(BINARY|VARBINARY)")) t = DataTypeEnum.dbBinary;
            else if (Regex.IsMatch(d, "^(IMAGE|LONGBINARY|OLEOBJECT|GENERAL|BLOB)")) t = DataTypeEnum.dbLongBinary;
            else t = DataTypeEnum.dbText;
            switch (t)
            {
                case DataTypeEnum.dbText: size = m.Success ? int.Parse(m.Groups[1].Value) : 255; break;
                case DataTypeEnum.dbBinary: size = m.Success ? int.Parse(m.Groups[1].Value) : 255; break;
                case DataTypeEnum.dbBoolean: case DataTypeEnum.dbByte: size = 1; break;
                case DataTypeEnum.dbInteger: size = 2; break;
                case DataTypeEnum.dbLong: case DataTypeEnum.dbSingle: size = 4; break;
                case DataTypeEnum.dbCurrency: case DataTypeEnum.dbDouble: case DataTypeEnum.dbDate: case DataTypeEnum.dbBigInt: size = 8; break;
                case DataTypeEnum.dbDecimal: case DataTypeEnum.dbGUID: size = 16; break;
            }
            return t;
        }

        /// <summary>The type of a computed column (no declared type), from its value.</summary>
        public static DataTypeEnum FromValue(object v)
        {
            if (v is long || v is int || v is short || v is byte) return DataTypeEnum.dbLong;
            if (v is double || v is float) return DataTypeEnum.dbDouble;
            if (v is decimal) return DataTypeEnum.dbCurrency;
            if (v is DateTime) return DataTypeEnum.dbDate;
            if (v is bool) return DataTypeEnum.dbBoolean;
            if (v is byte[]) return DataTypeEnum.dbLongBinary;
            return DataTypeEnum.dbText;
        }

        /// <summary>A value read from SQLite or set by a caller, as Jet gives it for this type.</summary>
        public static object ToJet(DataTypeEnum t, object v)
        {
            if (v == null || v is DBNull) return DBNull.Value;
            var cur = CultureInfo.CurrentCulture;
            try
            {
                switch (t)
                {
                    case DataTypeEnum.dbBoolean:
                        if (v is bool) return v;
                        if (v is string)
                        {
                            string s = ((string)v).Trim();
                            double n;
                            if (JetSql.ParseNumber(s, out n)) return n != 0;
                            return s.Equals("True", StringComparison.OrdinalIgnoreCase) || s.Equals("Yes", StringComparison.OrdinalIgnoreCase);
                        }
                        return Convert.ToDouble(v, cur) != 0;
                    case DataTypeEnum.dbByte: return Convert.ToByte(Number(v));
                    case DataTypeEnum.dbInteger: return Convert.ToInt16(Number(v));
                    case DataTypeEnum.dbLong: return Convert.ToInt32(Number(v));
                    case DataTypeEnum.dbBigInt: return Convert.ToInt64(Number(v));
                    case DataTypeEnum.dbCurrency: case DataTypeEnum.dbDecimal: case DataTypeEnum.dbNumeric: return Convert.ToDecimal(Number(v));
                    case DataTypeEnum.dbSingle: return Convert.ToSingle(Number(v));
                    case DataTypeEnum.dbDouble: case DataTypeEnum.dbFloat: return Convert.ToDouble(Number(v));
                    case DataTypeEnum.dbDate: case DataTypeEnum.dbTime: case DataTypeEnum.dbTimeStamp:
                        if (v is DateTime) return v;
                        if (v is string)
                        {
                            DateTime d;
                            // A string that ParseDate cannot read is handed back unchanged as text
                            // here, with no error; DAO raises error 3421 (Data type conversion
                            // error) when such a string is assigned to a Date field.
                            return JetSql.ParseDate((string)v, false, out d) ? (object)d : v;
                        }
                        return DateTime.FromOADate(Convert.ToDouble(v, cur));
                    case DataTypeEnum.dbGUID:
                        return v is Guid ? v : new Guid(Convert.ToString(v, cur));
                    case DataTypeEnum.dbBinary: case DataTypeEnum.dbLongBinary: case DataTypeEnum.dbVarBinary:
                        return v is byte[] ? v : (object)System.Text.Encoding.UTF8.GetBytes(Convert.ToString(v, cur));
                    default:
                        if (v is DateTime) return ((DateTime)v).ToString(cur);
                        if (v is double) return ((double)v).ToString(cur);
                        return v is string ? v : Convert.ToString(v, cur);
                }
            }
            catch (Exception e) when (e is FormatException || e is InvalidCastException || e is OverflowException)
            {
                throw DaoException.Raise(3421, "Data type conversion error.");
            }
        }

        static object Number(object v)
        {
            if (v is string)
            {
                double n;
                if (!JetSql.ParseNumber((string)v, out n)) throw new FormatException();
                return n;
            }
            if (v is bool) return (bool)v ? -1 : 0;
            if (v is DateTime) return ((DateTime)v).ToOADate();
            return v;
        }

        /// <summary>What the SQLite file stores for a Jet value.</summary>
        public static object ToStore(object v)
        {
            if (v == null || v is DBNull) return DBNull.Value;
            if (v is DateTime) return ((DateTime)v).ToString(JetSql.DateFormat, CultureInfo.InvariantCulture);
            if (v is bool) return (bool)v ? 1 : 0;
            if (v is decimal) return (double)(decimal)v;
            if (v is Guid) return v.ToString();
            if (v is char) return v.ToString();
            return v;
        }

        /// <summary>
        /// The file behind a Windows-style path: backslashes become slashes and each part is matched
        /// without regard to case, as MONO_IOMAP=all does for the managed file functions.
        /// </summary>
        public static string ResolvePath(string path)
        {
            if (string.IsNullOrEmpty(path)) return path;
            string p = path.Replace('\\', '/');
            if (File.Exists(p) || Directory.Exists(p) || Path.DirectorySeparatorChar == '\\') return p;
            string[] parts = p.Split('/');
            string cur = p.StartsWith("/") ? "/" : ".";
            for (int i = 0; i < parts.Length; i++)
            {
                if (parts[i].Length == 0) continue;
                string next = Path.Combine(cur, parts[i]);
                if (!File.Exists(next) && !Directory.Exists(next) && Directory.Exists(cur))
                {
                    foreach (var e in Directory.GetFileSystemEntries(cur))
                        if (string.Equals(Path.GetFileName(e), parts[i], StringComparison.OrdinalIgnoreCase)) { next = e; break; }
                }
                cur = next;
            }
            return cur;
        }
    }

    /// <summary>Errors of the data access objects, raised as COM errors so that VB's Err.Number is Jet's number.</summary>
    internal static class DaoException
    {
        public static Exception Raise(int number, string message, Exception inner = null)
        {
            return new System.Runtime.InteropServices.COMException(message, unchecked((int)0x800A0000) | number);
        }
    }
}
