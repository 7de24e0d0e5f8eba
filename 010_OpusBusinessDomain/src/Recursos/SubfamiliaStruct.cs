/*
 * Plain holder pairing a family name with a subfamily name. Both are set in the constructor and
 * stay writable afterwards.
 */
namespace Opus.BusinessDomain.Recursos
{
    public class SubfamiliaStruct
    {
        public SubfamiliaStruct(string nombreDeFamilia, string nombreDeSubfamilia)
        {
            nombreFamilia = nombreDeFamilia;
            nombreSubfamilia = nombreDeSubfamilia;
        }

        public string nombreFamilia { get; set; }
        public string nombreSubfamilia { get; set; }
    }
}
