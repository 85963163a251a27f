/*
 * Sends one ViPP request described by a pipe-delimited text file through ShopViPP.clsViPP.
 * Executar creates the client and runs LerArquivo, Enviar and LerResposta, each only if the
 * previous step returned true. Login and contract data come from the "00" record, the recipient
 * from the "02" record, and the web-service endpoint from the "21" record. The reply's code and
 * message become the shared return values, and any m_Retorno is added as a record of code 74.
 */
using System;
using System.Windows.Forms;
using System.IO;

namespace DraraRen.Classes
{
    class clsSHPViPP
    {
        /// <summary>
        /// Created by each Executar call and released in its finally block; the private steps only
        /// work while it exists.
        /// </summary>
        private ShopViPP.clsViPP oViPP;

        private const string cstSecao = "ViPP Geral";

        public string ArquivoTexto { get; set; }
        public string Funcao { get; set; }
        public bool IniciarHide { get; set; }
        public string PathDados { get; set; }
        public string PathXML { get; set; }
        public object sender { get; set; }
        public string FileDados { get; set; }

        public clsSHPViPP()
        {
            Funcao = string.Empty;
            IniciarHide = false;
            // Date stamp taken at construction, in yyyyMMdd form followed by ".dat".
            FileDados = DateTime.Now.ToString("yyyyMMdd") + ".dat";
        }

        public bool Executar()
        {
            var bSair = false;

            clsPublicas.AtualizarRetorno(clsPublicas.cstCdInicioFuncao, "clsSHPViPP.Executar (%1)", "INICIO");

            oViPP = new ShopViPP.clsViPP();

            try
            {
                // The && operator stops at the first step that returns false, so no send happens
                // after a bad file and no reply is read after a failed send.
                if (LerArquivo(ArquivoTexto) && Enviar())
                {
                    bSair = LerResposta();
                }
            }
            finally
            {
                if (oViPP != null)
                {
                    oViPP = null;
                }
            }

            return bSair;
        }

        private bool Enviar()
        {
            var bSair = false;

            clsPublicas.AtualizarRetorno(clsPublicas.cstCdInicioFuncao, "clsSHPViPP.Enviar (%1)", "INICIO");

            try
            {
                clsPublicas.prcDisplay(sender, 'I', ">> Enviar Solicitação");

                oViPP.Metodos = Funcao;

                clsPublicas.prcDisplay(sender, 'I', "   Aguardando Resposta ViPP...");
                // On false, the client's oRET code and message are reported as the failure.
                bSair = oViPP.Executar();

                if (!bSair)
                {
                    clsPublicas.AtualizarRetorno(oViPP.oRET.Codigo, oViPP.oRET.mensagem, "");
                }
            }
            catch (Exception e)
            {
                clsPublicas.AtualizarRetorno(clsPublicas.cstCdException, "clsSHPViPP.Enviar: %1", (e.Message.PadRight(200)).Substring(0, 200).Trim());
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

            clsPublicas.AtualizarRetorno(clsPublicas.cstCdInicioFuncao, "clsSHPViPP.LerArquivo (%1)", "INICIO");

            try
            {
                clsPublicas.prcDisplay(sender, 'I', ">> Ler Arquivo");

                Auxiliares.SFiles oFiles = new Auxiliares.SFiles();
                FileStream fsr = null;

                IniciarVariaveis();

                if (oFiles.AbrirArquivo(Arquivo, ref fsr, 5000, ref bEOF))
                {
                    var asCampos = new string[0];
                    string sLinha;
                    string sREGCompleto = string.Empty;

                    // bEOF is set by AbrirArquivo and then by each FGets call, and ends the loop.
                    while (!bEOF)
                    {
                        // Keeps the UI handling messages while a long file is read.
                        Application.DoEvents();

                        sLinha = string.Empty;
                        oFiles.FGets(ref fsr, ref sLinha, ref bEOF);

                        if (sLinha.Trim() != string.Empty)
                        {
                            // Field 0 is the record code, and the remaining fields are read by
                            // position in the switch below.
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
                                // Unlike the SEFAZ reader, this reads fields 1 to 7 without
                                // checking the count, so an "00" line needs at least 8 fields or
                                // it throws into the catch.
                                Funcao                     = asCampos[1];
                                    oViPP.Usuario          = asCampos[2];
                                    oViPP.Token            = asCampos[3];
                                    oViPP.IdPerfil         = asCampos[4];
                                    oViPP.NrContrato       = asCampos[5];
                                    oViPP.CodigoAdministrativo = asCampos[6];
                                    oViPP.NrCartao         = asCampos[7];
                                    break;
                                case clsPublicas.eCodigodaLinha._02:
                                    // Needs 14 fields (indices 0 to 13), in the order CnpjCpf,
                                    // Nome, second line, address, number, complement, district,
                                    // city, UF, CEP, phone, SMS phone, email. A later "02" line
                                    // replaces the whole recipient.
                                    oViPP.oDest = new ShopViPP.clsDest
                                    {
                                        CnpjCpf = asCampos[1],
                                        Nome = asCampos[2],
                                        SegundaLinhaDestinatario = asCampos[3],
                                        Endereco = asCampos[4],
                                        Numero = asCampos[5],
                                        Complemento = asCampos[6],
                                        Bairro = asCampos[7],
                                        Cidade = asCampos[8],
                                        UF = asCampos[9],
                                        Cep = asCampos[10],
                                        Telefone = asCampos[11],
                                        TelefoneSMS = asCampos[12],
                                        Email = asCampos[13]
                                    };
                                    break;
                                case clsPublicas.eCodigodaLinha._21:
                                    // The file order is URL, service, method; the values are set
                                    // only when the URL field is not blank.
                                    if (!string.IsNullOrEmpty(asCampos[1].Trim()))
                                    {
                                        oViPP.wsMetodo      = asCampos[3].Trim();
                                        oViPP.wsServico     = asCampos[2].Trim();
                                        oViPP.wsURL         = asCampos[1].Trim();
                                    }
                                    break;
                                case clsPublicas.eCodigodaLinha._22:
                                    // Record 22 is read but sets nothing on the ViPP client.
                                    if (!string.IsNullOrEmpty(asCampos[1].Trim()))
                                    {
                                    }
                                    break;
                            }

                            // Every non-blank line is passed on, except one that is exactly
                            // "*********".
                            if (sREGCompleto != "*********")
                            {
                                clsPublicas.AtualizarRetAC(sREGCompleto);
                            }
                        }
                    }

                    // Only Funcao decides success, so a file without a usable "00" record fails
                    // here.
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
                
                // Deletes the request file whether or not parsing worked; this uses the property,
                // which Executar also passes in as Arquivo.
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

            clsPublicas.AtualizarRetorno(clsPublicas.cstCdInicioFuncao, "clsSHPViPP.LerResposta (%1)", "INICIO");

            try
            {
                clsPublicas.prcDisplay(sender, 'I', "<< Resposta");
                clsPublicas.prcDisplay(sender, 'I', "   Verificando...");

                // Uses oRET.Codigo directly, with no separate status-field check as in the SEFAZ
                // reader. The message gets a "[code] " prefix only when it is non-empty.
                clsPublicas.AtualizarRetorno(oViPP.oRET.Codigo, (!string.IsNullOrEmpty(oViPP.oRET.mensagem) ? "[" + oViPP.oRET.Codigo + "] " : string.Empty) + oViPP.oRET.mensagem, "");
                clsPublicas.prcDisplay(sender, 'I', "<< " + oViPP.oRET.mensagem);

                // Runs after the return code is set, so the record of code 74 follows the final
                // code and message.
                PrepararRetorno();

                // True as long as no exception occurred; whether the request succeeded is shown by
                // the code set above.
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
            if (!string.IsNullOrEmpty(oViPP.oRET.m_Retorno))
            {
                clsPublicas.RetACComCampo(clsPublicas.eCodigodaLinha._74, oViPP.oRET.m_Retorno);
            }
        }
    }
}
