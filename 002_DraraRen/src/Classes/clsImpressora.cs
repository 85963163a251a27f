/*
 * Holds print settings: the text lines, where and on which printer to print, port settings, cutter
 * mode, logo and extract type, with defaults set in the constructor.
 */
namespace DraraRen.Classes
{
    class clsImpressora
    {
        public string[] asTexto;
        public string AondeImprimir { get; set; }
        public string DadosAdicionaisCfg { get; set; }
        public string QualImpressora { get; set; }
        public string Porta { get; set; }
        public string PortaCfg { get; set; }
        public int tpAcionarGuilhotina { get; set; }
        public string LogoMarca { get; set; }
        public string tpExtrato { get; set; }

        public clsImpressora()
        {
            AondeImprimir = "Local";
            DadosAdicionaisCfg = string.Empty;
            QualImpressora = "DarumaDR700";
            Porta = "1";
            PortaCfg = "115200;";
            tpAcionarGuilhotina = 0;
            LogoMarca = "-1";

            // The text lines start as null rather than as an empty array.
            asTexto = null;
        }
    }
}
