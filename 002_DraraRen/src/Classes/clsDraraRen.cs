/*
 * Runs one integration request through the SATSHP, ViPP or SEFAZ worker chosen by TpInt. Before
 * each run it reads the data, XML and FTP folders and DescarregarObjeto from INI settings. fncMain
 * resets the shared clsRetorno state, calls DadosAdicionais, copies the request file name and the
 * paths into the worker, and returns the worker's Executar result. StrToEnumTpInt turns a text
 * parameter into eTpInt, and TraduzNome fills date tokens in folder templates.
 */
using System;

namespace DraraRen.Classes
{
    class clsDraraRen
    { 
        /// <summary>
        /// Kept between fncMain calls so a SATSHP worker can be reused, and released after a run
        /// when DescarregarObjeto is "S".
        /// </summary>
        private clsSATSHP oSATSHP;

        /// <summary>
        /// Label shown on the display; when it is empty, fncMain fills it from TpInt's name without
        /// the "ti" prefix.
        /// </summary>
        public string ParamTpInt { get; set; }
        public eTpInt TpInt { get; set; }
        public string ArquivoTextoENV { get; set; }
        /// <summary>
        /// fncMain passes this name to clsPublicas.RetornarRespostaAC, but only when
        /// ArquivoTextoENV is also set.
        /// </summary>
        public string ArquivoTextoRSP { get; set; }
        /// <summary>
        /// fncMain compares this with "S" only after DadosAdicionais has overwritten it from
        /// ssintg.ini. The value set by the constructor only serves as the value loaded before that
        /// read.
        /// </summary>
        public string DescarregarObjeto { get; set; }
        /// <summary>
        /// The caller may set the three paths; DadosAdicionais replaces each one only when it finds
        /// a non-empty folder.
        /// </summary>
        public string PathDados { get; set; }
        public string PathXML { get; set; }
        public string PathXMLFTP { get; set; }
        public bool IniciarHide { get; set; }

        public enum eTpInt
        {
            tiNenhum = 0,
            tiSATSHP = 1,
            tiViPP = 2,
            tiWSSefaz = 3
        }
        public clsDraraRen()
        {
            TpInt = eTpInt.tiSATSHP;
            ArquivoTextoENV = string.Empty;
            ArquivoTextoRSP = string.Empty;
            DescarregarObjeto = "S";
            IniciarHide = false;
        }

        public bool fncMain(object sender)
        {
            // Every switch branch sets this to false first, so the method returns true only when a
            // worker's Executar does.
            var bSair = true;

            // Resets the shared return state so that codes from an earlier call do not carry into
            // this one.
            clsRetorno.Codigo = clsPublicas.cstCdInicioFuncao;
            clsRetorno.Mensagem = "clsDraraRen.fncMain (INICIO)";
            clsRetorno.asRetAC = null;

            if (string.IsNullOrEmpty(ParamTpInt))
            {
                // For example, tiSATSHP becomes "SATSHP", because every enum name starts with the
                // two letters "ti".
                ParamTpInt = TpInt.ToString().Substring(2);
            }

            clsPublicas.prcDisplay(sender, 'P', ParamTpInt.Trim().ToUpper());

            switch (TpInt)
            {
                case eTpInt.tiSATSHP:
                    bSair = false;
                    try
                    {
                        // Runs before the worker is built, so the DescarregarObjeto and paths
                        // copied below come from the current INI contents.
                        DadosAdicionais();

                        if (oSATSHP == null)
                        {
                            oSATSHP = new clsSATSHP();
                        }
                        else
                        {
                            // Reached only when an earlier run left the worker in place, either
                            // because DescarregarObjeto was not "S" or because Executar threw
                            // before the release.
                            oSATSHP.IniciarClasse();
                        }

                        oSATSHP.sender = sender;
                        oSATSHP.ArquivoTexto = ArquivoTextoENV;
                        oSATSHP.DescarregarObjeto = DescarregarObjeto;
                        oSATSHP.PathDados = PathDados;
                        oSATSHP.PathXML = PathXML;
                        oSATSHP.PathXMLFTP = PathXMLFTP;

                        bSair = oSATSHP.Executar();

                        // The worker is dropped only when the trimmed INI value is exactly "S";
                        // any other value keeps it for the next call.
                        if (oSATSHP != null && DescarregarObjeto == "S")
                        {
                            oSATSHP = null;
                        }
                    }
                    catch (Exception e)
                    {
                        // Padding to 200 before Substring(0, 200) keeps the cut from throwing: a
                        // 50-character message comes back whole, and a 300-character one is cut to
                        // 200.
                        clsPublicas.AtualizarRetorno(clsPublicas.cstCdException, "FNCMAIN: %1", (e.Message.PadRight(200)).Substring(0, 200).Trim());
                    }
                    break;
                case eTpInt.tiViPP:
                    bSair = false;
                    try
                    {
                        DadosAdicionais();

                        // The ViPP and SEFAZ workers are built new on every call and receive
                        // neither DescarregarObjeto nor PathXMLFTP.
                        var oViPP = new clsSHPViPP
                        {
                            sender = sender,
                            ArquivoTexto = ArquivoTextoENV,
                            PathDados = PathDados,
                            PathXML = PathXML                            
                        };

                        bSair = oViPP.Executar();
                    }
                    catch (Exception e)
                    {
                        clsPublicas.AtualizarRetorno(clsPublicas.cstCdException, "FNCMAIN: %1", (e.Message.PadRight(200)).Substring(0, 200).Trim());
                    }
                    break;
                case eTpInt.tiWSSefaz:
                    bSair = false;
                    try
                    {
                        DadosAdicionais();

                        var oSef = new clsSHPSefaz
                        {
                            sender = sender,
                            ArquivoTexto = ArquivoTextoENV,
                            PathDados = PathDados,
                            PathXML = PathXML
                        };

                        bSair = oSef.Executar();
                    }
                    catch (Exception e)
                    {
                        clsPublicas.AtualizarRetorno(clsPublicas.cstCdException, "FNCMAIN: %1", (e.Message.PadRight(200)).Substring(0, 200).Trim());
                    }
                    break;
                // Reached for tiNenhum and for any value outside the enum; no INI reading or
                // worker runs here.
                default:
                    bSair = false;
                    clsPublicas.AtualizarRetorno(clsPublicas.cstCdGenErr, "Integracao Nao Disponivel: %1", ParamTpInt.Trim().ToUpper());
                    clsPublicas.prcDisplay(sender, 'I', "Integração Não Disponível");
                    break;
            }

            // Runs after every branch, including the default error, as long as both file names are
            // set.
            if (!string.IsNullOrEmpty(clsRetorno.Codigo) && !string.IsNullOrEmpty(ArquivoTextoENV) && !string.IsNullOrEmpty(ArquivoTextoRSP))
            {
                clsPublicas.RetornarRespostaAC(ArquivoTextoRSP);
            }

            return bSair;
        }

        public eTpInt StrToEnumTpInt(string sString)
        {
            try
            {
                sString = sString.Trim();

                // This test is case-sensitive. "vipp" becomes "tivipp" and parses to tiViPP
                // because the parse ignores case, but "TIVIPP" becomes "tiTIVIPP" and fails. Null
                // input, or text shorter than two characters, throws here and returns tiNenhum.
                if (sString.Substring(0, 2) != "ti")
                {
                    sString = "ti" + sString;
                }

                return (eTpInt)Enum.Parse(typeof(eTpInt), sString, true);
            }
            catch (Exception)
            {
                return eTpInt.tiNenhum;
            }
        }

        /// <summary>
        /// Each setting is read first from the "SAT Geral" section of ssintg.ini. If it is missing
        /// there, it is read from the SAT section of Auxiliares.Publicas.sINISHP, written into
        /// ssintg.ini with "W", and its key is deleted from the old file. Every folder that comes
        /// out non-empty goes through AjeitaPath and SHCreateDir before it is stored.
        /// </summary>
        private void DadosAdicionais()
        {
            string sRetorno;

            // sRetorno is loaded before each VarIni call and passed by ref, and the value that
            // comes back replaces it.
            sRetorno = DescarregarObjeto;
            Auxiliares.Publicas.objINI.VarIni("SAT Geral", "Descarregar Objeto", ref sRetorno, ".\\ssintg.ini");
            DescarregarObjeto = sRetorno.Trim();

            sRetorno = "S";
            Auxiliares.Publicas.objINI.VarIni("SAT Geral", "Path Dados Centralizado", ref sRetorno, ".\\ssintg.ini");
            sRetorno = sRetorno.Trim();

            // "S" selects a single XML folder. Any other value selects the dated template below,
            // which TraduzNome expands to a folder for each month.
            if (sRetorno == "S")
            {
                sRetorno = string.Empty;
                Auxiliares.Publicas.objINI.VarIni("SAT Geral", "Path XML", ref sRetorno, ".\\ssintg.ini");
                sRetorno = sRetorno.Trim();

                if (string.IsNullOrEmpty(sRetorno))
                {
                    sRetorno = ".\\SAT\\XML\\";

                    Auxiliares.Publicas.objINI.VarIni("SAT", "Path XML", ref sRetorno, Auxiliares.Publicas.sINISHP);
                    sRetorno = sRetorno.Trim();

                    Auxiliares.Publicas.objINI.VarIni("SAT Geral", "Path XML", ref sRetorno, ".\\ssintg.ini", "W");
                    sRetorno = sRetorno.Trim();

                    Auxiliares.Publicas.objINI.DelChave("SAT", "Path XML", Auxiliares.Publicas.sINISHP);
                }
            }
            else
            {
                sRetorno = ".\\SAT\\XML\\001\\[AAAA][MM]\\";

                Auxiliares.Publicas.objINI.VarIni("SAT", "Pastas XML", ref sRetorno, Auxiliares.Publicas.sINISHP);
                sRetorno = TraduzNome(sRetorno.Trim());
            }

            // An empty result leaves PathXML as the caller set it.
            if (!string.IsNullOrEmpty(sRetorno))
            {
                Auxiliares.Publicas.objAUX.AjeitaPath(ref sRetorno);
                Auxiliares.Publicas.objAUX.SHCreateDir(sRetorno);
                PathXML = sRetorno;
            }

            sRetorno = string.Empty;
            Auxiliares.Publicas.objINI.VarIni("SAT Geral", "Path Dados", ref sRetorno, ".\\ssintg.ini");
            sRetorno = sRetorno.Trim();

            if (string.IsNullOrEmpty(sRetorno))
            {
                sRetorno = ".\\SAT\\DADOS\\";

                Auxiliares.Publicas.objINI.VarIni("SAT", "Path Dados", ref sRetorno, Auxiliares.Publicas.sINISHP);
                sRetorno = sRetorno.Trim();

                Auxiliares.Publicas.objINI.VarIni("SAT Geral", "Path Dados", ref sRetorno, ".\\ssintg.ini", "W");
                sRetorno = sRetorno.Trim();

                Auxiliares.Publicas.objINI.DelChave("SAT", "Path Dados", Auxiliares.Publicas.sINISHP);
            }

            if (!string.IsNullOrEmpty(sRetorno))
            {
                Auxiliares.Publicas.objAUX.AjeitaPath(ref sRetorno);
                Auxiliares.Publicas.objAUX.SHCreateDir(sRetorno);
                PathDados = sRetorno;
            }

            sRetorno = string.Empty;
            Auxiliares.Publicas.objINI.VarIni("SAT Geral", "Path XML FTP", ref sRetorno, ".\\ssintg.ini");
            sRetorno = sRetorno.Trim();

            // Path XML FTP has no built-in default. When neither file has it, an empty value is
            // written to ssintg.ini and PathXMLFTP keeps its earlier value.
            if (string.IsNullOrEmpty(sRetorno))
            {
                sRetorno = string.Empty;
                Auxiliares.Publicas.objINI.VarIni("SAT", "Path XML FTP", ref sRetorno, Auxiliares.Publicas.sINISHP);
                sRetorno = sRetorno.Trim();

                Auxiliares.Publicas.objINI.VarIni("SAT Geral", "Path XML FTP", ref sRetorno, ".\\ssintg.ini", "W");
                sRetorno = sRetorno.Trim();

                Auxiliares.Publicas.objINI.DelChave("SAT", "Path XML FTP", Auxiliares.Publicas.sINISHP);
            }

            if (!string.IsNullOrEmpty(sRetorno))
            {
                Auxiliares.Publicas.objAUX.AjeitaPath(ref sRetorno);
                Auxiliares.Publicas.objAUX.SHCreateDir(sRetorno);
                PathXMLFTP = sRetorno;
            }
        }

        /// <summary>
        /// Replaces [AAAA] with the four-digit year and [AA], [MM] and [DD] with two-digit year,
        /// month and day; in month 7, [MM] becomes "07". Null or empty input returns an empty
        /// string, which DadosAdicionais then skips.
        /// </summary>
        private string TraduzNome(string sStr)
        {
            var sRet = string.Empty;

            if (!string.IsNullOrEmpty(sStr))
            {
                var sAA   = DateTime.Now.ToString("yy");
                var sAAAA = DateTime.Now.ToString("yyyy");
                var sMM   = DateTime.Now.ToString("MM");
                var sDD   = DateTime.Now.ToString("dd");

                sRet = sStr.Trim();
                sRet = sRet.Replace("[AAAA]", sAAAA).Replace("[AA]", sAA);
                sRet = sRet.Replace("[MM]", sMM);
                sRet = sRet.Replace("[DD]", sDD);
            }
            
            return sRet;
        }
    }
}
