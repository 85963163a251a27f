/*
 * Shared constants, enums and static helpers for exchanging request and response files.
 * ArquivosTrn reads the request file pattern and response folder from the INI, and
 * LocalizarArquivoEntrada picks the first request file that matches. Results build up in
 * clsRetorno's static fields, which are shared state. AtualizarRetorno sets the code and message,
 * AtualizarRetAC and RetACComCampo append lines to asRetAC, and RetornarRespostaAC writes all of
 * them out, so those fields must be filled before it runs. The StrTo* helpers turn text into enum
 * values and return a fallback value instead of throwing.
 */
using System;
using System.IO;
using System.Text;
using System.Windows.Forms;

namespace DraraRen.Classes
{
    public class clsPublicas
    {
        // Arquivos
        public static string sIniIntL = Path.Combine(Auxiliares.Publicas.sWinDir, "ssintgl.ini");
        public const string cstIniIntG = @".\ssintg.ini";

        // Padrao
        public const char cstSepCampos = '|';
        public const char cstSepDados = ';';
        public const char cstSepInfo = '=';

        // Codigos
        public const string cstCdOk = "1";
        public const string cstCdSATOk = "000";
        public const string cstCdInicioFuncao = "-1";
        public const string cstCdArquivoTexto = "-2";
        /// <summary>
        /// prcDisplay also uses this value as an internal "print nothing" marker, so any text equal
        /// to it is never shown.
        /// </summary>
        public const string cstCdException = "999999";
        public const string cstCdSatGenErr = "888888";
        public const string cstCdGenErr = "777777";

        // Mensagens
        public const string cstMsgArquivoTextoAbertura = "Erro na leitura do arquivo: %1";
        public const string cstMsgFuncaoDesconhecida = "Funcao Desconhecida: %1";

        // Enuns
        public enum eFuncoesSAT
        {
            SATNenhum,
            SATCNC,
            SATCSP,
            SATGVA,
            SATGVS,
            SATINF,
            SATINU,
            SATITX,
            SATIXML,
            SATReimprimirComprovante,
            SATSTV,
            SATVDA
        }
        /// <summary>
        /// Each member name is an underscore plus a two-character line code, and callers drop the
        /// first character to get that code. ___ is the fallback for text that cannot be parsed.
        /// </summary>
        public enum eCodigodaLinha
        {
            ___, _00, _01, _02, _03, _04, _05, _09, _30, _31, _32, _33, _34, _35,
            _10, _11, _12, _13, _14, _15, _16, _17, _20, _21, _22, _70, _71, _72,
            _73, _74, _75, _76, _79, _80, _81, _82, _90, _92, _99
        }
        /// <summary>
        /// Underscores stand for spaces, so StrToCodFPSAT can match names that arrive with spaces.
        /// </summary>
        public enum eFPSAT
        {
            Dinheiro = 1,
            Cheque = 2,
            Cartão_de_Crédito = 3,
            Cartão_de_Débito = 4,
            Crédito_Loja = 5,
            Vale_Alimentação = 10,
            Vale_Refeição = 11,
            Vale_Presente = 12,
            Vale_Combustível = 13,
            Outros = 99
        }
        public static void ArquivosTrn(ref string sFileE, ref string sFileR)
        {
            // Default request folder, used when the INI has no SAT:Envio value.
            string sTmpPath = @"c:\tempsat\Req\";

            // Sat:Envio=
            Auxiliares.Publicas.objINI.VarIni("SAT", "Envio", ref sTmpPath, Auxiliares.Publicas.sINISHP, "RW");
            Auxiliares.Publicas.objAUX.AjeitaPath(ref sTmpPath, @"\");
            Auxiliares.Publicas.objAUX.SHCreateDir(sTmpPath);
            // sFileE becomes a wildcard pattern such as c:\tempsat\Req\intpos.*, and
            // LocalizarArquivoEntrada resolves it to a real file.
            sFileE = sTmpPath + "intpos.*";

            sTmpPath = @"c:\tempsat\Resp\";
            // Sat:Resposta=
            Auxiliares.Publicas.objINI.VarIni("SAT", "Resposta", ref sTmpPath, Auxiliares.Publicas.sINISHP, "RW");
            Auxiliares.Publicas.objAUX.AjeitaPath(ref sTmpPath, @"\");
            Auxiliares.Publicas.objAUX.SHCreateDir(sTmpPath);
            // sFileR holds only the folder, and the caller appends the request file's name to it.
            sFileR = sTmpPath;
        }
        public static void AtualizarRetorno(string sCodigo, string sMensagem, string sMsgAux = "")
        {
            // %1 is replaced only when sMsgAux is non-empty. For example, cstMsgFuncaoDesconhecida
            // with "XYZ" gives "Funcao Desconhecida: XYZ".
            if (!string.IsNullOrEmpty(sMsgAux))
                sMensagem = sMensagem.Replace("%1", sMsgAux);
            clsRetorno.Codigo = sCodigo;
            clsRetorno.Mensagem = sMensagem;
        }
        public static void AtualizarRetAC(string sMensagem)
        {
            int t = 1;
            if (clsRetorno.asRetAC != null)
                t = clsRetorno.asRetAC.Length + 1;
            // The array grows by one per call, starting at length 1 when it is null, so the lines
            // keep the order in which they were added.
            Array.Resize(ref clsRetorno.asRetAC, t);
            clsRetorno.asRetAC[clsRetorno.asRetAC.Length - 1] = sMensagem;
        }
        // Externa DraraRen
        public static bool LocalizarArquivoEntrada(ref string sFile)
        {
            bool r = false;
            try
            {
                // sFile comes in as a folder plus a wildcard pattern. If the folder does not
                // exist, GetFiles throws and the rethrow passes the error to the caller.
                DirectoryInfo di = new DirectoryInfo(Path.GetDirectoryName(sFile));
                FileInfo[] fi = di.GetFiles(Path.GetFileName(sFile));
                foreach (FileInfo f in fi)
                {
                    sFile = f.FullName;
                    r = true;
                    break; // Processa o primeiro arquivo de acordo com a ordem definida pelo Windows Plataforma .NET
                }
            }
            catch (Exception)
            {
                throw;
            }
            // Returns false and leaves sFile unchanged when nothing matches.
            return r;
        }
        public static void RetACComCampo(eCodigodaLinha eCodigodaLinha, string sMensagem)
        {
            int t = 1;
            if (clsRetorno.asRetAC != null)
                t = clsRetorno.asRetAC.Length + 1;
            Array.Resize(ref clsRetorno.asRetAC, t);
            // The line code is taken from the enum name, so _09 gives "09|text". A null message
            // becomes "09|" rather than failing.
            clsRetorno.asRetAC[clsRetorno.asRetAC.Length - 1] = eCodigodaLinha.ToString().Substring(1, 2) + cstSepCampos + (sMensagem == null ? string.Empty : sMensagem);
        }
        public static void prcDisplay(object sender, char cFuncao, string sTexto)
        {
            switch (cFuncao)
            {
                case 'C':
                    ((RichTextBox)sender).Clear();
                    // After clearing the box, the marker value stops the shared append step below
                    // from adding a line.
                    sTexto = cstCdException;
                    break;
                case 'H':
                    // 'H' ignores the text passed in and prints only the current time, such as
                    // [14:05:09]. Any other letter prints the text unchanged.
                    sTexto = "[" + DateTime.Now.ToString("HH:mm:ss") + "]";
                    break;
                case 'I':
                    sTexto = "   " + sTexto;
                    break;
                case 'P':
                    sTexto = "[" + sTexto + "]";
                    break;
            }
            if (sTexto != cstCdException)
            {
                ((RichTextBox)sender).Text = ((RichTextBox)sender).Text + sTexto + Environment.NewLine;
                clsInterop.ScrollToBottom(((RichTextBox)sender).Handle);
            }
            // Pumps pending window messages so the log repaints during long synchronous work.
            Application.DoEvents();
        }
        public static string RemoverAcentos(string sInput)
        {
            // Null or empty input is returned as is. Otherwise the text is encoded as ISO-8859-8
            // and those bytes are decoded as UTF-8.
            if (!string.IsNullOrEmpty(sInput))
            {
                Encoding iso = Encoding.GetEncoding("ISO-8859-8");
                byte[] utfString = iso.GetBytes(sInput);
                sInput = Encoding.UTF8.GetString(utfString);
            }
            return sInput;
        }
        public static void RetornarRespostaAC(string ArquivoTexto)
        {
            Auxiliares.SFiles objFile = new Auxiliares.SFiles();
            FileStream vFile = null;
            if (objFile.CriarArquivo(ArquivoTexto, ref vFile, 5000))
            {
                objFile.AddText(vFile, eCodigodaLinha._09.ToString().Substring(1, 2) + cstSepCampos + clsRetorno.Codigo + Environment.NewLine);
                objFile.AddText(vFile, eCodigodaLinha._30.ToString().Substring(1, 2) + cstSepCampos + clsRetorno.Mensagem + Environment.NewLine);

                if (clsRetorno.asRetAC != null)
                {
                    for (int a = 0; a < clsRetorno.asRetAC.Length; a++)
                    {
                        objFile.AddText(vFile, clsRetorno.asRetAC[a] + Environment.NewLine);
                    }
                }
            }
            // vFile is closed whenever it was opened, even if CriarArquivo returned false.
            if (vFile != null)
                vFile.Close();
        }
        public static eCodigodaLinha StrToEnumCodigodaLinha(string sString)
        {
            try
            {
                // Adds the leading underscore when it is missing, so "09" becomes "_09". An empty
                // string becomes "_", which does not parse, and null throws; both end in the ___
                // fallback.
                if (sString.PadRight(1).Substring(0, 1).Trim() != "_") sString = "_" + sString;
                return (eCodigodaLinha)Enum.Parse(typeof(eCodigodaLinha), sString, true);
            }
            catch (Exception)
            {
                return eCodigodaLinha.___;
            }
        }
        public static eFuncoesSAT StrToEnumFuncoesSAT(string sString)
        {
            try
            {
                // The prefix check is case-sensitive, so "VDA" becomes "SATVDA", but "satvda"
                // becomes "SATsatvda", which fails and returns SATNenhum.
                if (sString.PadRight(3).Substring(0, 3).Trim() != "SAT") sString = "SAT" + sString;
                return (eFuncoesSAT)Enum.Parse(typeof(eFuncoesSAT), sString, true);
            }
            catch (Exception)
            {
                return eFuncoesSAT.SATNenhum;
            }
        }
        public static string StrToCodFPSAT(string sString)
        {
            int r = 0;
            try
            {
                sString = sString.Replace(' ', '_');
                // "Cartão de Crédito" becomes Cartão_de_Crédito, which is 3 and returns "03".
                // Numeric text such as "7" is accepted by Enum.Parse even though no member has
                // that value, giving "07".
                r = (int)Enum.Parse(typeof(eFPSAT), sString, true);
            }
            catch (Exception)
            {
                // Anything that cannot be parsed, null included, maps to Outros, giving "99".
                r = 99;
            }
            return r.ToString().PadLeft(2, '0');
        }
    }
}
