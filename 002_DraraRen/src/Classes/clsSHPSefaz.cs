/*
 * Sends one SEFAZ web-service request described by a pipe-delimited text file through
 * ShopSEFAZ.clsSEFAZ. Executar creates the client, and then LerArquivo, Enviar and LerResposta run
 * in that order, each only when the step before returned true. LerArquivo copies record fields
 * into the client and into Funcao, reports each record through clsPublicas.AtualizarRetAC, and
 * deletes the file. Enviar sends Funcao as Metodos, and LerResposta turns the client's oRET into
 * the shared return code and message.
 */
using System;
using System.Windows.Forms;
using System.IO;

namespace DraraRen.Classes
{
    class clsSHPSefaz
    {
        /// <summary>
        /// Exists only during Executar; the private steps rely on it and would fail on null if
        /// called outside it.
        /// </summary>
        private ShopSEFAZ.clsSEFAZ oSEF;

        private const string cstSecao = "Sefaz Geral";

        public string ArquivoTexto { get; set; }
        public string Funcao { get; set; }
        public bool IniciarHide { get; set; }
        public string PathDados { get; set; }
        public string PathXML { get; set; }
        public object sender { get; set; }
        public string FileDados { get; set; }

        public clsSHPSefaz()
        {
            Funcao = string.Empty;
            IniciarHide = false;
            // Date stamp taken once, when the object is built, in yyyyMMdd form followed by
            // ".dat".
            FileDados = DateTime.Now.ToString("yyyyMMdd") + ".dat";
        }

        public bool Executar()
        {
            var bSair = false;

            clsPublicas.AtualizarRetorno(clsPublicas.cstCdInicioFuncao, "clsSHPSefaz.Executar (%1)", "INICIO");

            // A new client for each call, so no settings carry over from a previous request.
            oSEF = new ShopSEFAZ.clsSEFAZ();

            try
            {
                if (LerArquivo(ArquivoTexto) && Enviar())
                {
                    bSair = LerResposta();
                }
            }
            finally
            {
                // Runs even if an exception escapes the steps; fncMain catches any such exception.
                if (oSEF != null)
                {
                    oSEF = null;
                }
            }

            return bSair;
        }

        private bool Enviar()
        {
            var bSair = false;

            clsPublicas.AtualizarRetorno(clsPublicas.cstCdInicioFuncao, "clsSHPSefaz.Enviar (%1)", "INICIO");

            try
            {
                clsPublicas.prcDisplay(sender, 'I', ">> Enviar Solicitação");

                oSEF.Metodos = Funcao;

                clsPublicas.prcDisplay(sender, 'I', "   Aguardando Resposta SEFAZ...");
                // On failure, the client's own oRET code and message become the return values.
                bSair = oSEF.Executar(true, false);

                if (!bSair)
                {
                    clsPublicas.AtualizarRetorno(oSEF.oRET.Codigo, oSEF.oRET.mensagem, "");
                }
            }
            catch (Exception e)
            {
                clsPublicas.AtualizarRetorno(clsPublicas.cstCdException, "clsSHPSefaz.Enviar: %1", (e.Message.PadRight(200)).Substring(0, 200).Trim());
            }

            return bSair;
        }

        private void IniciarVariaveis()
        {
        }

        private bool LerArquivo(string Arquivo)
        {
            var bRetorno = false;    // False
            var bEOF     = false;    // Fim do Arquivo

            clsPublicas.AtualizarRetorno(clsPublicas.cstCdInicioFuncao, "clsSHPSefaz.LerArquivo (%1)", "INICIO");

            try
            {
                clsPublicas.prcDisplay(sender, 'I', ">> Ler Arquivo");

                Auxiliares.SFiles oFiles = new Auxiliares.SFiles();
                FileStream fsr = null;

                IniciarVariaveis();

                // bEOF comes back through ref and controls the read loop below.
                if (oFiles.AbrirArquivo(Arquivo, ref fsr, 5000, ref bEOF))
                {
                    var asCampos = new string[0];
                    string sLinha;
                    string sREGCompleto = string.Empty;

                    while (!bEOF)
                    {
                        // Lets the UI handle pending messages while a long file is being read.
                        Application.DoEvents();

                        sLinha = string.Empty;
                        oFiles.FGets(ref fsr, ref sLinha, ref bEOF);

                        if (sLinha.Trim() != string.Empty)
                        {
                            // Field 0 holds the record code. For example, "21|url|svc|met" sets
                            // wsURL to url, wsServico to svc and wsMetodo to met.
                            asCampos = sLinha.Split('|');
                        }
                        else
                        {
                            asCampos = null;
                        }

                        if (asCampos != null)
                        {
                            sREGCompleto = sLinha;

                            switch (clsPublicas.StrToEnumCodigodaLinha(asCampos[0]))
                            {
                                case clsPublicas.eCodigodaLinha._00:
                                    Funcao = asCampos[1];
                                    // An "00" line always sets Funcao, but the six client settings
                                    // are set only when it has at least 8 fields (index 7);
                                    // shorter lines leave them at the client's defaults.
                                    if ((asCampos.Length -1) >= 7)
                                    {
                                        oSEF.UF                  = asCampos[2].Trim();
                                        oSEF.Certificado         = asCampos[3].Trim();
                                        oSEF.CertificadoSenha    = asCampos[4].Trim();
                                        oSEF.TagAss              = asCampos[5].Trim();
                                        oSEF.TagUriReference     = asCampos[6].Trim();
                                        oSEF.SimuladorOk         = asCampos[7].Trim();
                                    }                                    
                                    break;
                                case clsPublicas.eCodigodaLinha._21:
                                    // A line with fewer fields than are indexed here throws, and
                                    // the catch below makes LerArquivo return false.
                                    if (!string.IsNullOrEmpty(asCampos[1].Trim()))
                                    {
                                        oSEF.wsMetodo      = asCampos[3].Trim();
                                        oSEF.wsServico     = asCampos[2].Trim();
                                        oSEF.wsURL         = asCampos[1].Trim();
                                    }
                                    break;
                                case clsPublicas.eCodigodaLinha._22:
                                    if (!string.IsNullOrEmpty(asCampos[1].Trim()))
                                    {
                                        oSEF.PathCompletoXML = asCampos[1].Trim();
                                        oSEF.CertificadoFile = asCampos[2].Trim();
                                    }
                                    break;
                            }

                            // Every non-blank line, including ones with codes not handled above,
                            // is passed on unless it is exactly "*********".
                            if (sREGCompleto != "*********")
                            {
                                clsPublicas.AtualizarRetAC(sREGCompleto);
                            }
                        }
                    }

                    // Success depends only on Funcao: a file with no "00" line, or with an empty
                    // field 1, fails.
                    bRetorno = !string.IsNullOrEmpty(Funcao);

                    if (!bRetorno)
                    {
                        clsPublicas.AtualizarRetorno(clsPublicas.cstCdGenErr, "Funcao Desconhecida: %1", Funcao);
                    }
                }
                else
                {
                    clsPublicas.AtualizarRetorno(clsPublicas.cstCdArquivoTexto, "Erro na leitura do arquivo: %1", ArquivoTexto);
                }

                if (fsr != null)
                {
                    fsr.Close();
                }
                
                // Deletes the request file even when the open failed or no function was found, so
                // a retry needs a new file.
                File.Delete(ArquivoTexto);
            }
            catch (Exception e)
            {
                clsPublicas.AtualizarRetorno(clsPublicas.cstCdException, "LERARQUIVO: %1", (e.Message.PadRight(200)).Substring(0, 200).Trim());
            }

            return bRetorno;
        }

        private bool LerResposta()
        {
            var bSair = false;

            clsPublicas.AtualizarRetorno(clsPublicas.cstCdInicioFuncao, "clsSHPSefaz.LerResposta (%1)", "INICIO");

            try
            {
                clsPublicas.prcDisplay(sender, 'I', "<< Resposta");
                clsPublicas.prcDisplay(sender, 'I', "   Verificando...");

                // Takes characters 2 to 4 of EEEEE after padding to 10: "AB1" gives "1" and counts
                // as success, while "AB100" gives "100" and does not. A null EEEEE throws here and
                // is reported by the catch.
                if (oSEF.oRET.EEEEE.PadRight(10).Substring(2, 3).Trim() == "1")
                {
                    clsPublicas.prcDisplay(sender, 'I', "<< " + oSEF.oRET.mensagem);

                    PrepararRetorno();

                    clsPublicas.AtualizarRetorno(clsPublicas.cstCdOk, (!string.IsNullOrEmpty(oSEF.oRET.mensagem) ? "[" + oSEF.oRET.EEEEE + "] " : string.Empty) + oSEF.oRET.mensagem, "");
                }
                else if (!string.IsNullOrEmpty(oSEF.oRET.EEEEE))
                {
                    clsPublicas.AtualizarRetorno(oSEF.oRET.EEEEE, (!string.IsNullOrEmpty(oSEF.oRET.mensagem) ? "[" + oSEF.oRET.EEEEE + "] " : string.Empty) + oSEF.oRET.mensagem, "");
                    clsPublicas.prcDisplay(sender, 'I', "<< " + oSEF.oRET.mensagem);
                }
                else
                {
                    clsPublicas.AtualizarRetorno(oSEF.oRET.Codigo, (!string.IsNullOrEmpty(oSEF.oRET.mensagem) ? "[" + oSEF.oRET.Codigo + "] " : string.Empty) + oSEF.oRET.mensagem, "");
                    clsPublicas.prcDisplay(sender, 'I', "<< " + oSEF.oRET.mensagem);
                }

                // True whenever the reply was mapped without an exception; a failing reply is
                // carried in the return code, not in this value.
                bSair = true;
            }
            catch (Exception e)
            {
                clsPublicas.AtualizarRetorno(clsPublicas.cstCdException, "LERRESPOSTA: %1", (e.Message.PadRight(200)).Substring(0, 200).Trim());
            }
            
            return bSair;
        }

        private void PrepararRetorno()
        {
            // 74-M_Retorno
            if (!string.IsNullOrEmpty(oSEF.oRET.m_Retorno))
            {
                clsPublicas.RetACComCampo(clsPublicas.eCodigodaLinha._74, oSEF.oRET.m_Retorno);
            }
        }
    }
}
