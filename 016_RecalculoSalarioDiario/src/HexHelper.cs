using System;

namespace RecalculoSalarioDiario
{
    /// <summary>
    /// Utilidades para manejo de Hexadecimal
    /// </summary>
    public class HexHelper
    {
        private string hexQuery;
        private string hexData;
        private string binQuery;
        private string binData;
        private string hexMerge;
        private string binMerge;
        
        /// <summary>
        /// Inicializa a partir de la consulta y los datos
        /// </summary>
        /// <param name="query">Consulta</param>
        /// <param name="data">Datos</param>
        public HexHelper(string query, string data)
        {
            // The hex-to-binary round trip uppercases the input. Any non-hex character makes
            // Convert throw a FormatException. Empty input stays empty.
            this.hexQuery = BinToHex(HexToBin(query));
            this.hexData = BinToHex(HexToBin(data));
            InitValues();
        }


        /// <summary>
        /// Inicializa a partir de la consulta y los datos mezclados
        /// </summary>
        /// <param name="mergedHexQuery">Consulta y datos</param>
        public HexHelper(string mergedHexQuery)
        {
            // Expects the layout MergeBin produces: groups of three bits, two query bits then one
            // data bit. A 12-character key gives 48 bits, which split into 32 query bits (8 hex)
            // and 16 data bits (4 hex).
            string binMerged = HexToBin(mergedHexQuery);
            string bQuery = UnMergeBinQuery(binMerged);
            string bData = UnMergeBinData(binMerged);
            this.hexQuery = BinToHex(bQuery);
            this.hexData = BinToHex(bData);
            InitValues();
        }

        /// <summary>
        /// Para manejo del campo de texto de la consulta
        /// </summary>
        public string HexQuery
        {
            get { return hexQuery; }
            set
            {
                // Only binQuery is refreshed here. BinMerge and HexMerge keep the values computed
                // at construction.
                hexQuery = value;
                binQuery = HexToBin(hexQuery);
            }
        }

        /// <summary>
        /// Para el campo de datos hex
        /// </summary>
        public string HexData
        {
            get { return hexData; }
            set
            {
                hexData = value;
                binData = HexToBin(hexData);
            }

        }

        /// <summary>
        /// Para las consulta con datos mezclados
        /// </summary>
        public string HexMerge
        {
            get { return hexMerge; }
            set
            {
                // Stored as given. BinMerge is not recomputed from it.
                hexMerge = value;
            }
        }

        /// <summary>
        /// La información binaria de los datos
        /// </summary>
        public string BinData
        {
            get { return binData; }
        }

        /// <summary>
        /// La información binaria de las consultas
        /// </summary>
        public string BinQuery
        {
            get { return binQuery;}
        }

        /// <summary>
        /// La información bninaria del merge
        /// </summary>
        public string BinMerge
        {
            get { return binMerge; }
        }
        private void InitValues()
        {
            binQuery = HexToBin(hexQuery);
            binData = HexToBin(hexData);
            binMerge = MergeBin(hexQuery, hexData);
            hexMerge = BinToHex(binMerge);
        }

        /// <summary>
        /// Pads on the left to a multiple of 4 bits. A 6-bit value gets 2 zeros; an 8-bit value
        /// gets none because rest goes from 4 to 0.
        /// </summary>
        private string NormalizeBin(string binValue)
        {
            //Completar con ceros para llegar en el tamaño correcto
            string aux = binValue;
            int rest = 4 - (aux.Length % 4);
            rest = rest == 4 ? 0 : rest;

            //Si el tamaño es menor, rellana
            return aux.PadLeft(aux.Length + rest, '0'); ;
        }

        private string HexToBin(string value)
        {
            string binValue = string.Empty;
            string aux = value;
            foreach (Char c in aux)
            {
                // Each hex digit becomes exactly 4 bits, so "A3" gives "10100011". Lowercase
                // digits are accepted as well.
                binValue += Convert.ToString(Convert.ToInt32(c.ToString(), 16), 2).PadLeft(4, '0');
            }

            return NormalizeBin(binValue);
        }

        private string BinToHex(string binValue)
        {
            string output = string.Empty;
            string aux;
            binValue = NormalizeBin(binValue);
            for (int i = 0; i < binValue.Length / 4; i++)
            {
                aux = binValue.Substring(i * 4, 4);
                // Convert.ToString with base 16 yields lowercase digits, hence the ToUpper below.
                output += Convert.ToString(Convert.ToInt32(aux, 2), 16);
            }

            return output.ToUpper();
        }

        private string MergeBin(string qryHex, string qryDat)
        {
            //Normaliza los datos del texto
            string hQry = NormalizeBin(HexToBin(qryHex)).PadLeft(32, '0');
            string hDta = NormalizeBin(HexToBin(qryDat)).PadLeft(16, '0'); ;

            string result = string.Empty;

            // Runs once per data bit and takes two query bits each time, so the query needs at
            // least twice as many bits as the data or Substring throws. With the 32/16 padding
            // this gives 48 bits, or 12 hex characters. Query bits beyond twice the data length
            // are dropped.
            for (int i = 0; i < hDta.Length; i++)
                result += hQry.Substring(i * 2, 2) + hDta[i].ToString();

            return result;
        }

        private string UnMergeBinQuery(string binMerge)
        {
            string query = string.Empty;
            // Bits after the last full group of three are ignored.
            for (int i = 0; i < binMerge.Length / 3; i++)
                query += binMerge.Substring(i * 3, 3).Substring(0, 2);

            return NormalizeBin(query);
        }

        private string UnMergeBinData(string binMerge)
        {
            string data = string.Empty;
            for (int i = 0; i < binMerge.Length / 3; i++)
                data += binMerge.Substring(i * 3 + 2, 1);

            return NormalizeBin(data);
        }

        public override string ToString()
        {
            return string.Format("hexQuery = {0} \nhexData = {1} \nbinQuery = {2} \nbinData = {3} \nhexMerge = {4} \nbinMerge = {5} \n", hexQuery, hexData, binQuery, binData, hexMerge, binMerge);

        }
    }

    
}
