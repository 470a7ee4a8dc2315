// Stand-in for the Btrieve record manager behind the COM class valrotiaProBtr20.clsProBtr20Class,
// which can be neither installed nor created here. It is compiled in place of
// valrotiaProBtr20/clsProBtr20Class.cs where the build is not on Windows, and keeps the records
// in a file of its own: a header line, then the records one after another, one byte per
// character (Latin-1).
// Status numbers follow Btrieve where the callers rely on them.
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Runtime.CompilerServices;
using System.Text;

namespace valrotiaProBtr20
{
    public class clsProBtr20Class : _clsProBtr20, clsProBtr20, __clsProBtr20_Event
    {
        private const int p_iSTATUS_OPERACAO_INVALIDA = 1;
        private const int p_iSTATUS_ARQUIVO_FECHADO = 3;
        private const int p_iSTATUS_CHAVE_INEXISTENTE = 4;
        private const int p_iSTATUS_CHAVE_DUPLICADA = 5;
        private const int p_iSTATUS_CHAVE_INVALIDA = 6;
        private const int p_iSTATUS_POSICIONAMENTO_INVALIDO = 8;
        private const int p_iSTATUS_FIM_ARQUIVO = 9;
        private const int p_iSTATUS_ARQUIVO_INEXISTENTE = 12;

        private static readonly Encoding p_oLatin1 = Encoding.GetEncoding(28591);
        private static readonly object p_oTrava = new object();
        private static readonly List<clsProBtr20Class> p_aoAbertos = new List<clsProBtr20Class>();

        private readonly Erros p_oErro = new Erros();
        private string p_sArquivo;
        private int p_iTamanhoRegistro;
        private List<int[]> p_aiChaves = new List<int[]>();
        private int p_iPosicao = -1;

        public event __clsProBtr20_OnErroEventHandler OnErro;

        public clsProBtrErros Erro { get { return p_oErro; } }
        public string Buffer { get; set; }
        public string Chave { get; set; }
        public byte NumeroChave { get; set; }
        public string NomeProprietario { get; set; }
        public ProBtr20_ModoAberturaEnum ModoAbertura { get; set; }
        public ProBtr20_EsperaEnum Espera { get; set; }
        public string VersaoBtrieve { get { return "Substituto do gerenciador de registros 1.0"; } }
        public bool ArquivoAberto { get { return p_sArquivo != null; } }

        public int QuantidadeRegistros
        {
            get { return VerificarAberto() ? LerRegistros().Count : -1; }
        }

        public short TamanhoBuffer
        {
            get { return (short) (VerificarAberto() ? p_iTamanhoRegistro : -1); }
        }

        public byte QuantidadeChaves
        {
            get { return (byte) (VerificarAberto() ? p_aiChaves.Count : 0); }
        }

        [IndexerName("TamanhoChave")]
        public short this[byte v_bNumeroChave]
        {
            get { return (short) (VerificarChave(v_bNumeroChave) ? p_aiChaves[v_bNumeroChave][1] : -1); }
        }

        /// <summary>
        /// Every valid key counts as one segment in this stub, unlike Btrieve, where a key can be
        /// built from several segments.
        /// </summary>
        public byte get_QuantidadeSegmentos(byte v_bNumeroChave)
        {
            return (byte) (VerificarChave(v_bNumeroChave) ? 1 : 0);
        }

        /// <summary>
        /// The key definition is read as "/position/length/flags/" for each key; a key whose flags
        /// hold "D" takes duplicates.
        /// </summary>
        public bool Criar(string v_sArquivo, short v_iTamanhoRegistro, short v_iTamanhoPagina, byte v_bNumeroChaves, string v_sDefinicaoChaves)
        {
            string sCabecalho = string.Join(" ", "PROBTR20", v_iTamanhoRegistro, v_iTamanhoPagina, v_bNumeroChaves, v_sDefinicaoChaves) + "\n";
            lock (p_oTrava)
            {
                File.WriteAllBytes(v_sArquivo, p_oLatin1.GetBytes(sCabecalho));
            }
            return Sucesso();
        }

        public bool Abrir(string v_sArquivo)
        {
            if (!File.Exists(v_sArquivo))
            {
                return Falhar(p_iSTATUS_ARQUIVO_INEXISTENTE, "Arquivo não encontrado: " + v_sArquivo);
            }
            p_sArquivo = v_sArquivo;
            string[] asCabecalho = LerCabecalho().Split(' ');
            p_iTamanhoRegistro = int.Parse(asCabecalho[1]);
            string[] asDefinicao = asCabecalho[4].Split(new[] { '/' }, StringSplitOptions.RemoveEmptyEntries);
            p_aiChaves.Clear();
            for (int i = 0; i + 2 < asDefinicao.Length; i += 3)
            {
                p_aiChaves.Add(new[] { int.Parse(asDefinicao[i]) - 1, int.Parse(asDefinicao[i + 1]), asDefinicao[i + 2].Contains("D") ? 1 : 0 });
            }
            p_iPosicao = -1;
            lock (p_aoAbertos)
            {
                p_aoAbertos.Remove(this);
                p_aoAbertos.Add(this);
            }
            return Sucesso();
        }

        public bool Fechar()
        {
            if (!VerificarAberto())
            {
                return false;
            }
            p_sArquivo = null;
            lock (p_aoAbertos)
            {
                p_aoAbertos.Remove(this);
            }
            return Sucesso();
        }

        /// <summary>
        /// Closes every file this process has open, as a Btrieve reset does.
        /// </summary>
        public bool Reiniciar()
        {
            clsProBtr20Class[] aoAbertos;
            lock (p_aoAbertos)
            {
                aoAbertos = p_aoAbertos.ToArray();
            }
            foreach (clsProBtr20Class oAberto in aoAbertos)
            {
                oAberto.Fechar();
            }
            return Sucesso();
        }

        public bool Ler(ProBtr20_OperacaoLeituraEnum v_enOperacao)
        {
            if (!VerificarChave(NumeroChave))
            {
                return false;
            }
            List<string> asRegistros = LerRegistros();
            // Keys are always ordered as text, comparing character codes, whatever the key flags
            // hold. In Btrieve the key type sets the order, so an integer key there sorts by
            // value, not by its bytes.
            List<int> aiOrdem = Enumerable.Range(0, asRegistros.Count).OrderBy(i => ExtrairChave(asRegistros[i]), StringComparer.Ordinal).ToList();
            string sChave = AjustarChave(Chave ?? "");
            int iAtual = aiOrdem.IndexOf(p_iPosicao);
            int iEncontrado;
            switch (v_enOperacao)
            {
                case ProBtr20_OperacaoLeituraEnum.enPBOP_Igual:
                    iEncontrado = aiOrdem.FindIndex(i => ExtrairChave(asRegistros[i]) == sChave);
                    if (iEncontrado < 0)
                    {
                        return Falhar(p_iSTATUS_CHAVE_INEXISTENTE, "Chave não encontrada.");
                    }
                    break;
                case ProBtr20_OperacaoLeituraEnum.enPBOP_Primeiro: iEncontrado = 0; break;
                case ProBtr20_OperacaoLeituraEnum.enPBOP_Ultimo: iEncontrado = aiOrdem.Count - 1; break;
                case ProBtr20_OperacaoLeituraEnum.enPBOP_Maior: iEncontrado = aiOrdem.FindIndex(i => string.CompareOrdinal(ExtrairChave(asRegistros[i]), sChave) > 0); break;
                case ProBtr20_OperacaoLeituraEnum.enPBOP_MaiorIgual: iEncontrado = aiOrdem.FindIndex(i => string.CompareOrdinal(ExtrairChave(asRegistros[i]), sChave) >= 0); break;
                case ProBtr20_OperacaoLeituraEnum.enPBOP_MenorIgual: iEncontrado = aiOrdem.FindLastIndex(i => string.CompareOrdinal(ExtrairChave(asRegistros[i]), sChave) <= 0); break;
                case ProBtr20_OperacaoLeituraEnum.enPBOP_Proximo:
                case ProBtr20_OperacaoLeituraEnum.enPBOP_Anterior:
                    if (iAtual < 0)
                    {
                        return Falhar(p_iSTATUS_POSICIONAMENTO_INVALIDO, "Não há registro corrente.");
                    }
                    iEncontrado = iAtual + (v_enOperacao == ProBtr20_OperacaoLeituraEnum.enPBOP_Proximo ? 1 : -1);
                    break;
                default:
                    return Falhar(p_iSTATUS_OPERACAO_INVALIDA, "Operação de leitura inválida.");
            }
            if (iEncontrado < 0 || iEncontrado >= aiOrdem.Count)
            {
                return Falhar(p_iSTATUS_FIM_ARQUIVO, "Fim do arquivo.");
            }
            p_iPosicao = aiOrdem[iEncontrado];
            Buffer = asRegistros[p_iPosicao];
            Chave = ExtrairChave(Buffer);
            return Sucesso();
        }

        public bool Inserir()
        {
            return Gravar(true);
        }

        public bool Alterar()
        {
            return Gravar(false);
        }

        public bool Excluir()
        {
            List<string> asRegistros = LerRegistros();
            if (asRegistros == null || !VerificarCorrente(asRegistros))
            {
                return false;
            }
            asRegistros.RemoveAt(p_iPosicao);
            p_iPosicao = -1;
            EscreverRegistros(asRegistros);
            return Sucesso();
        }

        /// <summary>
        /// Record unlocking, transactions, adding or dropping an index and owner names all fail
        /// with status 1 in this stub, unlike Btrieve, which supports each of these operations.
        /// </summary>
        public bool Desbloquear() { return NaoSuportado(); }
        public bool IniciarTransacao(ProBtr20_ModoTransacaoEnum v_enModoTransacao = ProBtr20_ModoTransacaoEnum.enPBMT_Normal) { return NaoSuportado(); }
        public bool AbortarTransacao() { return NaoSuportado(); }
        public bool FinalizarTransacao() { return NaoSuportado(); }
        public bool CriarIndice(byte v_bChave, string v_sDefinicaoChaves) { return NaoSuportado(); }
        public bool ExcluirIndice(byte v_bChave) { return NaoSuportado(); }
        public bool DefinirProprietario(string v_sNomeProprietario, ProBtr20_ModoBloqueioProprietarioEnum v_enModoBloqueio = ProBtr20_ModoBloqueioProprietarioEnum.enPBMBP_NegaTodoAcesso_SemCriptografia) { return NaoSuportado(); }
        public bool RemoverProprietario() { return NaoSuportado(); }
        public string get_ComposicaoChave(byte v_bNumeroChave) { NaoSuportado(); return ""; }

        private bool Gravar(bool v_blInserir)
        {
            List<string> asRegistros = LerRegistros();
            if (asRegistros == null || (!v_blInserir && !VerificarCorrente(asRegistros)))
            {
                return false;
            }
            string sRegistro = (Buffer ?? "").PadRight(p_iTamanhoRegistro, '\0').Substring(0, p_iTamanhoRegistro);
            for (int iChave = 0; iChave < p_aiChaves.Count; iChave++)
            {
                int iNumero = iChave;
                string sChave = ExtrairChave(sRegistro, iNumero);
                bool blDuplicada = Enumerable.Range(0, asRegistros.Count).Any(i => (v_blInserir || i != p_iPosicao) && ExtrairChave(asRegistros[i], iNumero) == sChave);
                if (blDuplicada && p_aiChaves[iChave][2] == 0)
                {
                    return Falhar(p_iSTATUS_CHAVE_DUPLICADA, "Chave duplicada.");
                }
            }
            if (v_blInserir)
            {
                asRegistros.Add(sRegistro);
                p_iPosicao = asRegistros.Count - 1;
            }
            else
            {
                asRegistros[p_iPosicao] = sRegistro;
            }
            EscreverRegistros(asRegistros);
            return Sucesso();
        }

        private string LerCabecalho()
        {
            lock (p_oTrava)
            {
                using (StreamReader oLeitor = new StreamReader(p_sArquivo, p_oLatin1))
                {
                    return oLeitor.ReadLine();
                }
            }
        }

        private List<string> LerRegistros()
        {
            if (!VerificarAberto())
            {
                return null;
            }
            string sConteudo;
            lock (p_oTrava)
            {
                sConteudo = p_oLatin1.GetString(File.ReadAllBytes(p_sArquivo));
            }
            List<string> asRegistros = new List<string>();
            for (int i = sConteudo.IndexOf('\n') + 1; i + p_iTamanhoRegistro <= sConteudo.Length; i += p_iTamanhoRegistro)
            {
                asRegistros.Add(sConteudo.Substring(i, p_iTamanhoRegistro));
            }
            return asRegistros;
        }

        private void EscreverRegistros(List<string> v_asRegistros)
        {
            string sConteudo = LerCabecalho() + "\n" + string.Concat(v_asRegistros);
            lock (p_oTrava)
            {
                File.WriteAllBytes(p_sArquivo, p_oLatin1.GetBytes(sConteudo));
            }
        }

        private string ExtrairChave(string v_sRegistro)
        {
            return ExtrairChave(v_sRegistro, NumeroChave);
        }

        private string ExtrairChave(string v_sRegistro, int v_iNumeroChave)
        {
            return v_sRegistro.Substring(p_aiChaves[v_iNumeroChave][0], p_aiChaves[v_iNumeroChave][1]);
        }

        private string AjustarChave(string v_sChave)
        {
            int iTamanho = p_aiChaves[NumeroChave][1];
            return v_sChave.PadRight(iTamanho, '\0').Substring(0, iTamanho);
        }

        private bool VerificarAberto()
        {
            return ArquivoAberto || Falhar(p_iSTATUS_ARQUIVO_FECHADO, "O arquivo não está aberto.");
        }

        private bool VerificarChave(byte v_bNumeroChave)
        {
            if (!VerificarAberto())
            {
                return false;
            }
            return v_bNumeroChave < p_aiChaves.Count || Falhar(p_iSTATUS_CHAVE_INVALIDA, "Número de chave inválido: " + v_bNumeroChave);
        }

        private bool VerificarCorrente(List<string> v_asRegistros)
        {
            return (p_iPosicao >= 0 && p_iPosicao < v_asRegistros.Count) || Falhar(p_iSTATUS_POSICIONAMENTO_INVALIDO, "Não há registro corrente.");
        }

        private bool NaoSuportado()
        {
            return Falhar(p_iSTATUS_OPERACAO_INVALIDA, "Operação não suportada pelo substituto do gerenciador de registros.");
        }

        private bool Sucesso()
        {
            p_oErro.AdicionarErro(0, "");
            return true;
        }

        private bool Falhar(int v_iNumero, string v_sDescricao)
        {
            p_oErro.AdicionarErro(v_iNumero, v_sDescricao);
            if (OnErro != null)
            {
                OnErro(v_iNumero, v_sDescricao);
            }
            return false;
        }

        private sealed class Erros : clsProBtrErros
        {
            public int Numero { get; private set; }
            public string Descricao { get; private set; }

            public event __clsProBtrErros_OnErroEventHandler OnErro { add { } remove { } }
            public event __clsProBtrErros_OnLocalizaErroEventHandler OnLocalizaErro { add { } remove { } }

            public void AdicionarErro(int v_lNumero, string v_sDescricao)
            {
                Numero = v_lNumero;
                Descricao = v_sDescricao;
            }

            public bool LocalizarErro(int v_lNumeroErro)
            {
                return Numero == v_lNumeroErro;
            }
        }
    }
}
