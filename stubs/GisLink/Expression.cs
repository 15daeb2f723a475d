// Part of the host stand-in: evaluates the host's expressions (property names with their type
// suffix, numbers, strings, arithmetic, comparisons, CASE WHEN ... END, Iif, Exists('name') or
// Exists("name"), Val(text)) on an object's properties. Property references and Exists tests
// become parameters, and SQLite evaluates the rest.
using System;
using System.Collections.Generic;
using System.Data.SQLite;
using System.Text;
using System.Text.RegularExpressions;

namespace Talbenor.SIS.GisLink.Library
{
    internal static class Expression
    {
        private class Compiled
        {
            public SQLiteCommand Command;
            public readonly List<KeyValuePair<string, bool>> Refs = new List<KeyValuePair<string, bool>>();
        }

        private static readonly Regex Token = new Regex(
            @"'(?:[^']|'')*'|(?<exists>Exists\s*\(\s*(?<q>['""])(?<ename>.*?)\k<q>\s*\))|(?<name>[A-Za-z_][A-Za-z0-9_]*(?:::[A-Za-z0-9_]+)*[#$&])",
            RegexOptions.IgnoreCase);

        /// <summary>Val(text): the number the text holds, else 0.</summary>
        private class Val : SQLiteFunction
        {
            public override object Invoke(object[] args)
            {
                double d;
                return double.TryParse(Convert.ToString(args[0], System.Globalization.CultureInfo.InvariantCulture), System.Globalization.NumberStyles.Float, System.Globalization.CultureInfo.InvariantCulture, out d) ? d : 0.0;
            }
        }

        private static SQLiteConnection _connection;
        private static readonly Dictionary<string, Compiled> Cache = new Dictionary<string, Compiled>();

        private static Compiled Compile(string expression)
        {
            Compiled c;
            if (Cache.TryGetValue(expression, out c)) return c;
            if (_connection == null)
            {
                _connection = new SQLiteConnection("Data Source=:memory:");
                _connection.Open();
                _connection.BindFunction(new SQLiteFunctionAttribute("val", 1, FunctionType.Scalar), new Val());
            }
            c = new Compiled();
            var sql = new StringBuilder("SELECT ");
            int last = 0;
            foreach (Match m in Token.Matches(expression))
            {
                if (!m.Groups["exists"].Success && !m.Groups["name"].Success) continue;
                sql.Append(expression, last, m.Index - last);
                sql.Append("@p").Append(c.Refs.Count);
                c.Refs.Add(m.Groups["exists"].Success
                    ? new KeyValuePair<string, bool>(m.Groups["ename"].Value, true)
                    : new KeyValuePair<string, bool>(m.Groups["name"].Value, false));
                last = m.Index + m.Length;
            }
            sql.Append(expression, last, expression.Length - last);
            c.Command = _connection.CreateCommand();
            c.Command.CommandText = sql.ToString();
            for (int i = 0; i < c.Refs.Count; i++) c.Command.Parameters.Add(new SQLiteParameter("@p" + i));
            Cache[expression] = c;
            return c;
        }

        /// <summary>
        /// The value of the expression for an object whose properties come from get (null when
        /// absent). Numbers come back as int when whole and in range, else double; text as string.
        /// </summary>
        public static object Evaluate(string expression, Func<string, object> get)
        {
            if (string.IsNullOrWhiteSpace(expression)) throw new GisLinkException("Empty expression");
            try
            {
                var c = Compile(expression);
                for (int i = 0; i < c.Refs.Count; i++)
                {
                    var value = get(c.Refs[i].Key);
                    if (c.Refs[i].Value) value = value != null ? -1 : 0;
                    c.Command.Parameters[i].Value = value ?? DBNull.Value;
                }
                var result = c.Command.ExecuteScalar();
                if (result == null || result is DBNull) return null;
                if (result is long)
                {
                    long l = (long)result;
                    return l >= int.MinValue && l <= int.MaxValue ? (object)(int)l : (double)l;
                }
                return result;
            }
            catch (SQLiteException ex)
            {
                throw new GisLinkException("Invalid expression '" + expression + "': " + ex.Message);
            }
        }

        public static double? Number(string expression, Func<string, object> get)
        {
            var v = Evaluate(expression, get);
            if (v == null) return null;
            double d;
            if (v is string) return double.TryParse((string)v, System.Globalization.NumberStyles.Float, System.Globalization.CultureInfo.InvariantCulture, out d) ? d : (double?)null;
            return Convert.ToDouble(v);
        }

        public static bool Test(string expression, Func<string, object> get)
        {
            var v = Evaluate(expression, get);
            if (v == null) return false;
            if (v is string) return ((string)v).Length > 0;
            return Convert.ToDouble(v) != 0;
        }
    }
}
