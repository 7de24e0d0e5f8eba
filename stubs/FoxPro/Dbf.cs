// Part of the stand-in for the Visual FoxPro OLE DB provider (see OleDb.cs): the table files themselves. Reads and
// writes Visual FoxPro free tables (.dbf, header version 0x30/0x31, with the 263-byte backlink area) and dBase
// tables (0x03, 0x83, 0x8B...), memo fields in a VFP .fpt file (dBase .dbt memos are read only), field types
// C N F D L I Y B T M (and G/W as bytes), the _NullFlags column of nullable fields, autoincrement integers, the
// deletion flag, the record count, the date of last update and the 0x1A end-of-file mark, so that VFP and dBase
// still read the files. A structural .cdx index beside a table is not maintained (VFP's REINDEX rebuilds it).
using System;
using System.Collections.Generic;
using System.Globalization;
using System.IO;
using System.Text;

namespace FoxPro
{
    internal sealed class DbfField
    {
        public string Name;
        public char Type;
        public int Offset, Length, Decimals, Index;
        public byte Flags;
        public int NullBit = -1;
        public bool IsSystem { get { return (Flags & 0x01) != 0; } }
        public bool Nullable { get { return (Flags & 0x02) != 0; } }
        public bool Binary { get { return (Flags & 0x04) != 0 || Type == 'G' || Type == 'W' || Type == 'P'; } }
        public bool AutoIncrement { get { return (Flags & 0x0C) == 0x0C; } }
        public bool IsMemo { get { return Type == 'M' || Type == 'G' || Type == 'W' || Type == 'P'; } }

        /// <summary>The type the provider hands out for this field.</summary>
        public Type ClrType
        {
            get
            {
                switch (Type)
                {
                    case 'N': case 'F': case 'Y': return typeof(decimal);
                    case 'I': return typeof(int);
                    case 'B': return typeof(double);
                    case 'D': case 'T': return typeof(DateTime);
                    case 'L': return typeof(bool);
                    default: return Binary ? typeof(byte[]) : typeof(string);
                }
            }
        }
    }

    internal sealed class DbfTable
    {
        public readonly string Path;
        public byte Version, Flags, CodePage;
        public int RecordCount, HeaderLength, RecordLength;
        public readonly List<DbfField> Fields = new List<DbfField>();
        public readonly List<DbfField> Columns = new List<DbfField>();
        public DbfField NullFlags;
        public Encoding Encoding;

        DbfTable(string path) { Path = path; }

        public bool IsVfp { get { return Version == 0x30 || Version == 0x31 || Version == 0x32; } }

        public static DbfTable Open(string path)
        {
            var t = new DbfTable(path);
            using (var fs = OpenRead(path)) t.ReadHeader(fs);
            return t;
        }

        public static FileStream OpenRead(string path) { return new FileStream(path, FileMode.Open, FileAccess.Read, FileShare.ReadWrite); }
        public static FileStream OpenWrite(string path) { return new FileStream(path, FileMode.Open, FileAccess.ReadWrite, FileShare.ReadWrite); }

        void ReadHeader(Stream s)
        {
            var h = ReadExactly(s, 0, 32);
            Version = h[0];
            RecordCount = BitConverter.ToInt32(h, 4);
            HeaderLength = BitConverter.ToUInt16(h, 8);
            RecordLength = BitConverter.ToUInt16(h, 10);
            Flags = h[28];
            CodePage = h[29];
            Encoding = EncodingOf(CodePage);
            var d = ReadExactly(s, 32, HeaderLength - 32);
            int offset = 1;
            for (int p = 0; p + 32 <= d.Length && d[p] != 0x0D; p += 32)
            {
                int len = 0;
                while (len < 11 && d[p + len] != 0) len++;
                var f = new DbfField
                {
                    Name = Encoding.ASCII.GetString(d, p, len).Trim(),
                    Type = char.ToUpperInvariant((char)d[p + 11]),
                    Length = d[p + 16],
                    Decimals = d[p + 17],
                    Flags = d[p + 18],
                    Index = Fields.Count,
                };
                if (f.Type == 'C' && !IsVfp) f.Length += d[p + 17] << 8;
                int disp = BitConverter.ToInt32(d, p + 12);
                f.Offset = IsVfp && disp > 0 ? disp : offset;
                offset = f.Offset + f.Length;
                Fields.Add(f);
                if (f.Type == '0') NullFlags = f;
                else if (!f.IsSystem) Columns.Add(f);
            }
            int bit = 0;
            foreach (var f in Columns)
                if (f.Nullable && NullFlags != null) f.NullBit = bit++;
        }

        static byte[] ReadExactly(Stream s, long pos, int count)
        {
            var b = new byte[Math.Max(count, 0)];
            s.Position = pos;
            int n = 0;
            while (n < b.Length)
            {
                int r = s.Read(b, n, b.Length - n);
                if (r <= 0) throw new OleDbException("File is not a table or is damaged: " + System.IO.Path.GetFileName(s is FileStream fs ? fs.Name : ""));
                n += r;
            }
            return b;
        }

        static Encoding EncodingOf(byte mark)
        {
            int cp;
            switch (mark)
            {
                case 0x01: cp = 437; break;
                case 0x02: cp = 850; break;
                case 0x64: cp = 852; break;
                case 0x65: cp = 866; break;
                case 0xC8: cp = 1250; break;
                case 0xC9: cp = 1251; break;
                case 0xCA: cp = 1254; break;
                case 0xCB: cp = 1253; break;
                default: cp = 1252; break;
            }
            try { return Encoding.GetEncoding(cp); } catch (Exception) { return Encoding.GetEncoding(28591); }
        }

        public DbfField Find(string name)
        {
            foreach (var f in Columns)
                if (string.Equals(f.Name, name, StringComparison.OrdinalIgnoreCase)) return f;
            return null;
        }

        // ---- records ----

        public byte[] ReadRecord(Stream s, int i) { return ReadExactly(s, HeaderLength + (long)i * RecordLength, RecordLength); }

        public void WriteRecord(Stream s, int i, byte[] rec)
        {
            s.Position = HeaderLength + (long)i * RecordLength;
            s.Write(rec, 0, rec.Length);
        }

        public static bool IsDeleted(byte[] rec) { return rec[0] == (byte)'*'; }

        /// <summary>All live (not deleted) records, with their numbers.</summary>
        public IEnumerable<KeyValuePair<int, byte[]>> Records(Stream s)
        {
            for (int i = 0; i < RecordCount; i++)
            {
                var rec = ReadRecord(s, i);
                if (!IsDeleted(rec)) yield return new KeyValuePair<int, byte[]>(i, rec);
            }
        }

        public byte[] BlankRecord()
        {
            var rec = new byte[RecordLength];
            for (int i = 0; i < rec.Length; i++) rec[i] = (byte)' ';
            foreach (var f in Fields)
                if ("IYBT0".IndexOf(f.Type) >= 0 || (f.IsMemo && f.Length == 4))
                    Array.Clear(rec, f.Offset, f.Length);
            return rec;
        }

        /// <summary>Appends a record at the end, moves the end-of-file mark and counts it in the header.</summary>
        public void Append(Stream s, byte[] rec)
        {
            foreach (var f in Columns)
                if (f.AutoIncrement) SetAutoIncrement(s, rec, f);
            s.Position = HeaderLength + (long)RecordCount * RecordLength;
            s.Write(rec, 0, rec.Length);
            s.WriteByte(0x1A);
            RecordCount++;
            s.SetLength(s.Position);
            Touch(s);
        }

        void SetAutoIncrement(Stream s, byte[] rec, DbfField f)
        {
            long pos = 32 + 32L * f.Index;
            var d = ReadExactly(s, pos + 19, 5);
            int next = BitConverter.ToInt32(d, 0);
            int step = d[4] == 0 ? 1 : d[4];
            Array.Copy(BitConverter.GetBytes(next), 0, rec, f.Offset, 4);
            s.Position = pos + 19;
            s.Write(BitConverter.GetBytes(next + step), 0, 4);
        }

        /// <summary>Writes the record count and the date of last update.</summary>
        public void Touch(Stream s)
        {
            var now = DateTime.Now;
            s.Position = 1;
            s.Write(new[] { (byte)(now.Year - 1900), (byte)now.Month, (byte)now.Day }, 0, 3);
            s.Write(BitConverter.GetBytes(RecordCount), 0, 4);
            s.Flush();
        }

        /// <summary>Removes the records marked deleted (VFP's PACK).</summary>
        public void Pack()
        {
            using (var s = OpenWrite(Path))
            {
                var live = new List<byte[]>();
                foreach (var r in Records(s)) live.Add(r.Value);
                for (int i = 0; i < live.Count; i++) WriteRecord(s, i, live[i]);
                RecordCount = live.Count;
                s.Position = HeaderLength + (long)RecordCount * RecordLength;
                s.WriteByte(0x1A);
                s.SetLength(s.Position);
                Touch(s);
            }
        }

        // ---- values ----

        public object GetValue(byte[] rec, DbfField f, MemoFile memo)
        {
            if (f.NullBit >= 0 && (rec[NullFlags.Offset + f.NullBit / 8] & (1 << (f.NullBit % 8))) != 0) return null;
            switch (f.Type)
            {
                case 'C':
                    if (f.Binary) { var b = new byte[f.Length]; Array.Copy(rec, f.Offset, b, 0, f.Length); return b; }
                    return Encoding.GetString(rec, f.Offset, f.Length);
                case 'N':
                case 'F':
                    {
                        string s = Encoding.ASCII.GetString(rec, f.Offset, f.Length).Trim();
                        decimal v;
                        return decimal.TryParse(s, NumberStyles.Float, CultureInfo.InvariantCulture, out v) ? v : 0m;
                    }
                case 'I': return BitConverter.ToInt32(rec, f.Offset);
                case 'Y': return BitConverter.ToInt64(rec, f.Offset) / 10000m;
                case 'B': return BitConverter.ToDouble(rec, f.Offset);
                case 'L':
                    {
                        char c = (char)rec[f.Offset];
                        return c == 'T' || c == 't' || c == 'Y' || c == 'y';
                    }
                case 'D':
                    {
                        DateTime d;
                        string s = Encoding.ASCII.GetString(rec, f.Offset, 8);
                        return DateTime.TryParseExact(s, "yyyyMMdd", CultureInfo.InvariantCulture, DateTimeStyles.None, out d) ? (object)d : null;
                    }
                case 'T':
                    {
                        int day = BitConverter.ToInt32(rec, f.Offset), ms = BitConverter.ToInt32(rec, f.Offset + 4);
                        if (day <= 0) return null;
                        return new DateTime(1, 1, 1).AddDays(day - JulianDayOfYear1).AddMilliseconds(ms);
                    }
                case 'M':
                case 'G':
                case 'W':
                case 'P':
                    {
                        int block = MemoBlock(rec, f);
                        byte[] data = block > 0 && memo != null ? memo.Read(block) : new byte[0];
                        return f.Binary ? (object)data : Encoding.GetString(data);
                    }
                default:
                    return Encoding.GetString(rec, f.Offset, f.Length);
            }
        }

        const int JulianDayOfYear1 = 1721426;

        int MemoBlock(byte[] rec, DbfField f)
        {
            if (f.Length == 4) return BitConverter.ToInt32(rec, f.Offset);
            int v;
            return int.TryParse(Encoding.ASCII.GetString(rec, f.Offset, f.Length).Trim(), out v) ? v : 0;
        }

        /// <summary>Puts a value into a record, converted to the field's type as the provider would.</summary>
        public void SetValue(byte[] rec, DbfField f, object v, MemoFile memo)
        {
            if (v is DBNull) v = null;
            if (f.NullBit >= 0)
            {
                int at = NullFlags.Offset + f.NullBit / 8;
                if (v == null) rec[at] |= (byte)(1 << (f.NullBit % 8)); else rec[at] &= (byte)~(1 << (f.NullBit % 8));
            }
            Clear(rec, f);
            if (v == null) return;
            switch (f.Type)
            {
                case 'C':
                    {
                        var b = v is byte[] ? (byte[])v : Encoding.GetBytes(Text(v));
                        Array.Copy(b, 0, rec, f.Offset, Math.Min(b.Length, f.Length));
                        break;
                    }
                case 'N':
                case 'F':
                    {
                        string s = Number(Values.ToDecimal(v), f.Length, f.Decimals);
                        Encoding.ASCII.GetBytes(s, 0, s.Length, rec, f.Offset);
                        break;
                    }
                case 'I': Array.Copy(BitConverter.GetBytes(Convert.ToInt32(Values.ToDecimal(v))), 0, rec, f.Offset, 4); break;
                case 'Y': Array.Copy(BitConverter.GetBytes((long)Math.Round(Values.ToDecimal(v) * 10000m)), 0, rec, f.Offset, 8); break;
                case 'B': Array.Copy(BitConverter.GetBytes(Convert.ToDouble(Values.ToDecimal(v))), 0, rec, f.Offset, 8); break;
                case 'L': rec[f.Offset] = (byte)(Values.ToBool(v) ? 'T' : 'F'); break;
                case 'D':
                    {
                        var d = Values.ToDate(v);
                        if (d.HasValue) Encoding.ASCII.GetBytes(d.Value.ToString("yyyyMMdd", CultureInfo.InvariantCulture), 0, 8, rec, f.Offset);
                        break;
                    }
                case 'T':
                    {
                        var d = Values.ToDate(v);
                        if (!d.HasValue) break;
                        Array.Copy(BitConverter.GetBytes((int)(d.Value.Date - new DateTime(1, 1, 1)).TotalDays + JulianDayOfYear1), 0, rec, f.Offset, 4);
                        Array.Copy(BitConverter.GetBytes((int)d.Value.TimeOfDay.TotalMilliseconds), 0, rec, f.Offset + 4, 4);
                        break;
                    }
                case 'M':
                case 'G':
                case 'W':
                case 'P':
                    {
                        if (memo == null) throw new OleDbException("Memo file is missing or is invalid: " + System.IO.Path.GetFileName(Path));
                        var data = v is byte[] ? (byte[])v : Encoding.GetBytes(Text(v));
                        int block = memo.Write(data, MemoBlockBefore);
                        if (f.Length == 4) Array.Copy(BitConverter.GetBytes(block), 0, rec, f.Offset, 4);
                        else Encoding.ASCII.GetBytes(block.ToString().PadLeft(f.Length), 0, f.Length, rec, f.Offset);
                        break;
                    }
                default:
                    {
                        var b = Encoding.GetBytes(Text(v));
                        Array.Copy(b, 0, rec, f.Offset, Math.Min(b.Length, f.Length));
                        break;
                    }
            }
        }

        int MemoBlockBefore;

        /// <summary>Blanks a field; the memo block it pointed at is remembered so a new text can reuse it.</summary>
        void Clear(byte[] rec, DbfField f)
        {
            MemoBlockBefore = f.IsMemo ? MemoBlock(rec, f) : 0;
            bool binary = "IYBT".IndexOf(f.Type) >= 0 || (f.IsMemo && f.Length == 4);
            for (int i = 0; i < f.Length; i++) rec[f.Offset + i] = binary ? (byte)0 : (byte)' ';
        }

        static string Text(object v)
        {
            if (v is bool) return (bool)v ? "T" : "F";
            if (v is DateTime) return ((DateTime)v).ToString(((DateTime)v).TimeOfDay == TimeSpan.Zero ? "MM/dd/yyyy" : "MM/dd/yyyy hh:mm:ss tt", CultureInfo.InvariantCulture);
            return Convert.ToString(v, CultureInfo.InvariantCulture);
        }

        /// <summary>A number right-aligned in its width; fewer decimals when it doesn't fit, asterisks when nothing fits.</summary>
        static string Number(decimal v, int width, int decimals)
        {
            for (int d = decimals; d >= 0; d--)
            {
                string s = Math.Round(v, d, MidpointRounding.AwayFromZero).ToString("F" + d, CultureInfo.InvariantCulture);
                if (s.Length <= width) return s.PadLeft(width);
            }
            return new string('*', width);
        }

        // ---- creating and dropping ----

        /// <summary>Writes a new, empty Visual FoxPro free table (and its .fpt when it has memo fields).</summary>
        public static void Create(string path, IList<DbfField> fields)
        {
            bool memo = false, nullable = false;
            foreach (var f in fields) { memo |= f.IsMemo; nullable |= f.Nullable; }
            var all = new List<DbfField>(fields);
            if (nullable)
            {
                int bits = 0;
                foreach (var f in fields) if (f.Nullable) bits++;
                all.Add(new DbfField { Name = "_NullFlags", Type = '0', Length = (bits + 7) / 8, Flags = 0x05 });
            }
            int offset = 1;
            foreach (var f in all) { f.Offset = offset; offset += f.Length; }
            int headerLength = 32 + 32 * all.Count + 1 + 263;
            using (var s = new FileStream(path, FileMode.CreateNew, FileAccess.Write))
            {
                var h = new byte[32];
                h[0] = 0x30;
                var now = DateTime.Now;
                h[1] = (byte)(now.Year - 1900); h[2] = (byte)now.Month; h[3] = (byte)now.Day;
                Array.Copy(BitConverter.GetBytes((ushort)headerLength), 0, h, 8, 2);
                Array.Copy(BitConverter.GetBytes((ushort)offset), 0, h, 10, 2);
                h[28] = (byte)(memo ? 0x02 : 0x00);
                h[29] = 0x03;
                s.Write(h, 0, 32);
                foreach (var f in all)
                {
                    var d = new byte[32];
                    Encoding.ASCII.GetBytes(f.IsSystem ? f.Name : f.Name.ToUpperInvariant(), 0, Math.Min(f.Name.Length, 10), d, 0);
                    d[11] = (byte)f.Type;
                    Array.Copy(BitConverter.GetBytes(f.Offset), 0, d, 12, 4);
                    d[16] = (byte)f.Length;
                    d[17] = (byte)f.Decimals;
                    d[18] = f.Flags;
                    s.Write(d, 0, 32);
                }
                s.WriteByte(0x0D);
                s.Write(new byte[263], 0, 263);
                s.WriteByte(0x1A);
            }
            if (memo) MemoFile.Create(System.IO.Path.ChangeExtension(path, ".fpt"));
        }
    }

    /// <summary>The memo file beside a table: VFP .fpt (read and write) or dBase .dbt (read).</summary>
    internal sealed class MemoFile : IDisposable
    {
        readonly FileStream s;
        readonly bool fpt;
        readonly int blockSize;

        MemoFile(FileStream s, bool fpt)
        {
            this.s = s;
            this.fpt = fpt;
            var h = new byte[22];
            s.Position = 0;
            s.Read(h, 0, h.Length);
            if (fpt) blockSize = (h[6] << 8) | h[7];
            else blockSize = BitConverter.ToUInt16(h, 20);
            if (blockSize == 0) blockSize = fpt ? 64 : 512;
        }

        /// <summary>Opens the memo file of a table, or null when the table has none.</summary>
        public static MemoFile Open(DbfTable t, bool write)
        {
            bool hasMemo = false;
            foreach (var f in t.Columns) hasMemo |= f.IsMemo;
            if (!hasMemo) return null;
            foreach (var ext in new[] { ".fpt", ".dbt" })
            {
                string p = OleDbConnection.FindFile(System.IO.Path.GetDirectoryName(t.Path), System.IO.Path.GetFileNameWithoutExtension(t.Path) + ext);
                if (p == null) continue;
                var fs = write ? DbfTable.OpenWrite(p) : DbfTable.OpenRead(p);
                return new MemoFile(fs, ext == ".fpt");
            }
            return null;
        }

        public static void Create(string path)
        {
            var h = new byte[512];
            h[3] = 8;      // next free block (big-endian): the header takes blocks 0-7
            h[7] = 64;     // block size (big-endian)
            File.WriteAllBytes(path, h);
        }

        static int BigEndian(byte[] b, int at) { return (b[at] << 24) | (b[at + 1] << 16) | (b[at + 2] << 8) | b[at + 3]; }
        static byte[] BigEndian(int v) { return new[] { (byte)(v >> 24), (byte)(v >> 16), (byte)(v >> 8), (byte)v }; }

        public byte[] Read(int block)
        {
            long pos = (long)block * blockSize;
            if (pos >= s.Length) return new byte[0];
            s.Position = pos;
            if (fpt)
            {
                var h = new byte[8];
                s.Read(h, 0, 8);
                int len = Math.Max(0, Math.Min(BigEndian(h, 4), (int)(s.Length - pos - 8)));
                var data = new byte[len];
                s.Read(data, 0, len);
                return data;
            }
            var head = new byte[8];
            s.Read(head, 0, 8);
            if (head[0] == 0xFF && head[1] == 0xFF && head[2] == 0x08 && head[3] == 0x00)
            {
                int len = Math.Max(0, Math.Min(BitConverter.ToInt32(head, 4) - 8, (int)(s.Length - pos - 8)));
                var data = new byte[len];
                s.Read(data, 0, len);
                return data;
            }
            s.Position = pos;
            var text = new List<byte>();
            int c;
            while ((c = s.ReadByte()) >= 0 && c != 0x1A) text.Add((byte)c);
            return text.ToArray();
        }

        /// <summary>Stores a memo: in its old blocks when it fits there, else at the end. An empty memo is block 0.</summary>
        public int Write(byte[] data, int oldBlock)
        {
            if (!fpt) throw new OleDbException("dBase memo files (.dbt) can be read but not written here.");
            if (data.Length == 0) return 0;
            int need = (8 + data.Length + blockSize - 1) / blockSize;
            int block;
            if (oldBlock > 0 && (long)oldBlock * blockSize + 8 <= s.Length)
            {
                var h = new byte[8];
                s.Position = (long)oldBlock * blockSize;
                s.Read(h, 0, 8);
                int had = (8 + BigEndian(h, 4) + blockSize - 1) / blockSize;
                if (need <= had) { WriteBlock(oldBlock, data); return oldBlock; }
            }
            var header = new byte[4];
            s.Position = 0;
            s.Read(header, 0, 4);
            block = BigEndian(header, 0);
            WriteBlock(block, data);
            long end = (long)(block + need) * blockSize;
            if (s.Length < end) s.SetLength(end);
            s.Position = 0;
            s.Write(BigEndian(block + need), 0, 4);
            return block;
        }

        void WriteBlock(int block, byte[] data)
        {
            s.Position = (long)block * blockSize;
            s.Write(BigEndian(1), 0, 4);
            s.Write(BigEndian(data.Length), 0, 4);
            s.Write(data, 0, data.Length);
        }

        public void Dispose() { s.Dispose(); }
    }
}
