namespace BudgetExport
{
    /// <summary>The hash the compiler gives a string switch its jump table with (32-bit FNV-1a).</summary>
    internal static class StringHasher
    {
        internal static uint ComputeStringHash(string s)
        {
            uint hash = 2166136261;
            if (s != null)
            {
                for (int i = 0; i < s.Length; i++)
                    hash = (s[i] ^ hash) * 16777619;
            }
            return hash;
        }
    }
}
