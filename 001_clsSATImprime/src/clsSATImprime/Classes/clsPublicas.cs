using System;

namespace clsSATImprime.Classes
{
    /// <summary>
    /// Shared enums and helpers of the printing library: the result of each step, the tags that
    /// clsLerXML writes into the receipt lines and the printer classes read back.
    /// </summary>
    public class clsPublicas
    {
        #region "Enums"

        /// <summary>
        /// Printer classes. SemImpressora is the value of any name that is not known; the caller
        /// then skips printing.
        /// </summary>
        public enum eTipoImpressora
        {
            SemImpressora,
            PrintiD,
            PRIRIRO
        }

        public enum eQualFuncao
        {
            Nenhuma,
            AcionarGaveta,
            DanfeNFCe,
            DanfeSAT,
            StatusGaveta,
            TextoLivre
        }

        public enum eTamanho
        {
            Normal
        }

        /// <summary>
        /// States by their IBGE code (cUF of the CF-e).
        /// </summary>
        public enum eUFIBGe
        {
            RO = 11, AC = 12, AM = 13, RR = 14, PA = 15, AP = 16, TO = 17,
            MA = 21, PI = 22, CE = 23, RN = 24, PB = 25, PE = 26, AL = 27, SE = 28, BA = 29,
            MG = 31, ES = 32, RJ = 33, SP = 35,
            PR = 41, SC = 42, RS = 43,
            MS = 50, MT = 51, GO = 52, DF = 53
        }

        /// <summary>
        /// Tags of the receipt lines: TAGi_x is written "&lt;x&gt;" and TAGf_x "&lt;/x&gt;".
        /// n init, l line break, c condensed (fe ends it), e expanded, b bold, i italic, s underline,
        /// ae/ce/ad left/centre/right, replicate, ajustar (left|right), code128, qrcode, gui (cut).
        /// </summary>
        public enum eTAGTXT
        {
            TAGi_n, TAGf_n, TAGi_l, TAGf_l, TAGi_c, TAGf_c, TAGi_fe, TAGf_fe, TAGi_e, TAGf_e,
            TAGi_b, TAGf_b, TAGi_i, TAGf_i, TAGi_s, TAGf_s, TAGi_ae, TAGf_ae, TAGi_ce, TAGf_ce,
            TAGi_ad, TAGf_ad, TAGi_replicate, TAGf_replicate, TAGi_ajustar, TAGf_ajustar,
            TAGi_code128, TAGf_code128, TAGi_qrcode, TAGf_qrcode, TAGi_gui, TAGf_gui
        }

        /// <summary>
        /// The opening tags as text, for ContemTAG.
        /// </summary>
        public static class TextTag
        {
            public const string TAGi_n = "<n>";
            public const string TAGi_l = "<l>";
            public const string TAGi_c = "<c>";
            public const string TAGi_fe = "<fe>";
            public const string TAGi_e = "<e>";
            public const string TAGi_b = "<b>";
            public const string TAGi_i = "<i>";
            public const string TAGi_s = "<s>";
            public const string TAGi_ae = "<ae>";
            public const string TAGi_ce = "<ce>";
            public const string TAGi_ad = "<ad>";
            public const string TAGi_replicate = "<replicate>";
            public const string TAGi_ajustar = "<ajustar>";
            public const string TAGi_code128 = "<code128>";
            public const string TAGi_qrcode = "<qrcode>";
            public const string TAGi_gui = "<gui>";
        }

        #endregion

        #region "Metodos"

        /// <summary>
        /// Records the result in clsRetorno. "%1" is replaced only when sMsgAux has text.
        /// </summary>
        public static void AtualizarRetorno(string sCodigo, string sMensagem, string sMsgAux = "")
        {
            if (!string.IsNullOrEmpty(sMsgAux))
                sMensagem = sMensagem.Replace("%1", sMsgAux);
            clsRetorno.Codigo = sCodigo;
            clsRetorno.Mensagem = sMensagem;
        }

        /// <summary>
        /// TAGi_x gives "&lt;x&gt;", TAGf_x gives "&lt;/x&gt;".
        /// </summary>
        public static string eTAGTXTToStr(eTAGTXT eTag)
        {
            string sNome = eTag.ToString();
            return (sNome.StartsWith("TAGf_") ? "</" : "<") + sNome.Substring(5) + ">";
        }

        /// <summary>
        /// True when sTexto holds the tag, in any case.
        /// </summary>
        public static bool ContemTAG(string sTexto, string sTag)
        {
            return !string.IsNullOrEmpty(sTexto) && sTexto.IndexOf(sTag, StringComparison.OrdinalIgnoreCase) >= 0;
        }

        /// <summary>
        /// Drops every tag of eTAGTXT, in any case, and keeps the rest of the text.
        /// </summary>
        public static string RemoverTodasTags(string sTexto)
        {
            if (string.IsNullOrEmpty(sTexto))
                return string.Empty;
            foreach (eTAGTXT eTag in Enum.GetValues(typeof(eTAGTXT)))
                sTexto = System.Text.RegularExpressions.Regex.Replace(sTexto, System.Text.RegularExpressions.Regex.Escape(eTAGTXTToStr(eTag)), string.Empty, System.Text.RegularExpressions.RegexOptions.IgnoreCase);
            return sTexto;
        }

        /// <summary>
        /// Centres sTexto in iTamanho columns filled with cPad; a longer text is kept whole.
        /// </summary>
        public static string PadCenter(string sTexto, int iTamanho, char cPad)
        {
            int iEsquerda = (iTamanho - sTexto.Length) / 2;
            return sTexto.PadLeft(sTexto.Length + Math.Max(iEsquerda, 0), cPad).PadRight(iTamanho, cPad);
        }

        #endregion
    }
}
