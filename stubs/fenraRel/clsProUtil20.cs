// Stand-in for clsProUtil20 of the COM utility library fenraRel, which can be neither installed
// nor created here. It holds only what clsProUsuB calls: Data.VerificarDataInvertida and
// Arquivos.ArquivoExiste.
using System;
using System.Globalization;
using System.IO;

namespace fenraRel
{
    public class clsProUtil20
    {
        private readonly clsProUtilData p_oData = new clsProUtilData();
        private readonly clsProUtilArquivos p_oArquivos = new clsProUtilArquivos();

        public clsProUtilData Data { get { return p_oData; } }
        public clsProUtilArquivos Arquivos { get { return p_oArquivos; } }
    }

    public class clsProUtilData
    {
        /// <summary>
        /// True for a valid date written AAAAMMDD, and for blank text where blanks are allowed.
        /// </summary>
        public bool VerificarDataInvertida(string v_sData, bool v_blPermitirBranco)
        {
            DateTime dData;
            if (string.IsNullOrWhiteSpace(v_sData))
            {
                return v_blPermitirBranco;
            }
            return DateTime.TryParseExact(v_sData, "yyyyMMdd", CultureInfo.InvariantCulture, DateTimeStyles.None, out dData);
        }
    }

    public class clsProUtilArquivos
    {
        public bool ArquivoExiste(string v_sArquivo)
        {
            return File.Exists(v_sArquivo);
        }
    }
}
