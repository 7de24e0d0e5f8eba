using System;
using System.Collections.Generic;
using System.IO;
using System.Text;

namespace RecalculoSalarioDiario
{
    /// <summary>
    /// Where kernel32 is missing (Mono on Linux), the same profile-string work done on the file itself: sections and
    /// keys match without regard to case, values are trimmed and lose one pair of surrounding quotes, a null key
    /// removes the section and a null value removes the key.
    /// </summary>
    public partial class IniFile
    {
        static readonly bool OnWindows = Environment.OSVersion.Platform == PlatformID.Win32NT;

        static bool IsSection(string line, string section)
        {
            var t = line.Trim();
            return t.StartsWith("[") && t.EndsWith("]") && string.Equals(t.Substring(1, t.Length - 2).Trim(), section, StringComparison.OrdinalIgnoreCase);
        }

        static int FindKey(List<string> lines, int from, int to, string key)
        {
            for (int i = from; i < to; i++)
            {
                int eq = lines[i].IndexOf('=');
                if (eq > 0 && string.Equals(lines[i].Substring(0, eq).Trim(), key, StringComparison.OrdinalIgnoreCase)) return i;
            }
            return -1;
        }

        /// <summary>Finds the section's header line and the line after its last one (-1, Count when absent).</summary>
        static int SectionBounds(List<string> lines, string section, out int end)
        {
            int start = lines.FindIndex(l => IsSection(l, section));
            end = start < 0 ? lines.Count : lines.FindIndex(start + 1, l => l.TrimStart().StartsWith("["));
            if (end < 0) end = lines.Count;
            return start;
        }

        static long ProfileWrite(string section, string key, string val, string filePath)
        {
            var lines = File.Exists(filePath) ? new List<string>(File.ReadAllLines(filePath)) : new List<string>();
            int start = SectionBounds(lines, section, out int end);
            if (key == null)
            {
                if (start >= 0) lines.RemoveRange(start, end - start);
            }
            else
            {
                int at = start < 0 ? -1 : FindKey(lines, start + 1, end, key);
                if (val == null) { if (at >= 0) lines.RemoveAt(at); }
                else if (at >= 0) lines[at] = key + "=" + val;
                else if (start >= 0) lines.Insert(end, key + "=" + val);
                else { lines.Add("[" + section + "]"); lines.Add(key + "=" + val); }
            }
            File.WriteAllLines(filePath, lines.ToArray());
            return 1;
        }

        static int ProfileRead(string section, string key, string def, StringBuilder retVal, int size, string filePath)
        {
            string value = def ?? "";
            if (File.Exists(filePath))
            {
                var lines = new List<string>(File.ReadAllLines(filePath));
                int start = SectionBounds(lines, section, out int end);
                int at = start < 0 ? -1 : FindKey(lines, start + 1, end, key);
                if (at >= 0)
                {
                    value = lines[at].Substring(lines[at].IndexOf('=') + 1).Trim();
                    if (value.Length >= 2 && (value[0] == '"' || value[0] == '\'') && value[value.Length - 1] == value[0]) value = value.Substring(1, value.Length - 2);
                }
            }
            if (value.Length > size - 1) value = value.Substring(0, size - 1);
            retVal.Length = 0;
            retVal.Append(value);
            return value.Length;
        }
    }
}
