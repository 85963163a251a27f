/*
 * Main window with two modes. With two or more arguments it handles one request, given as an
 * interface type and an input file, through clsDraraRen.fncMain and then exits. With fewer
 * arguments it stays minimized in the tray and polls the request folder every 300 ms, handing each
 * file found to the same fncMain and writing the response under the same file name in the response
 * folder. oCOM, bIniciarHide and the static clsRetorno fields are shared across these paths. Load
 * refuses to run a second instance, and the closing, resize and session-end handlers keep tray
 * mode alive until a real exit.
 */
using System;
using System.Diagnostics;
using System.Drawing;
using System.IO;
using System.Security.Permissions;
using System.Windows.Forms;
using DraraRen.Classes;

namespace DraraRen
{
    public partial class frmMain : Form
    {
        /// <summary>
        /// [0] is the interface type and [1] is the input file path. These are read only when there
        /// are at least two arguments.
        /// </summary>
        private readonly string[] sDadosParam;
        /// <summary>
        /// Activated fires every time the form gains focus, so this flag makes the startup work run
        /// once.
        /// </summary>
        private bool bActivate;
        /// <summary>
        /// True in tray mode. Sair and session end clear it so that closing is no longer turned
        /// into minimizing.
        /// </summary>
        private bool bIniciarHide;
        private const int WM_CLOSE = 0x0010;
        private const int WM_ENDSESSION = 0x0016;
        private const int WM_QUERYENDSESSION = 0x0011;
        /// <summary>
        /// Created on first use and reused for every later request.
        /// </summary>
        clsDraraRen oCOM;

        #region NotifyIcon
        private void niTray_MouseDoubleClick(object sender, MouseEventArgs e)
        {
            ShowInTaskbar = true;
            niTray.Visible = false;
            WindowState = FormWindowState.Normal;
        }
        #endregion

        public frmMain(string[] sParams)
        {
            InitializeComponent();
            trmListFile.Enabled = false;
            // Lets the form see Ctrl+Alt+Shift+F9 in frmMain_KeyDown before the RichTextBox
            // handles it.
            KeyPreview = true;
            rtbList.Clear();
            CenterToScreen();
            sDadosParam = sParams;
            // Zero or one argument selects tray polling mode.
            bIniciarHide = sParams.Length < 2;
            Auxiliares.Publicas.Ambiente(File.Exists(@"\dsv\ver40off\7pdv.scx") ? @"\dsv\ver40off\" : string.Empty);
        }

        #region Form
        private void frmMain_Activated(object sender, EventArgs e)
        {
            try
            {
                if (!bActivate)
                {
                    bActivate = true;
                    ///////////////////
                    clsRetorno.asRetAC = null; // Array de strings de resposta
                    if (oCOM == null)
                        oCOM = new clsDraraRen();
                    if (!bIniciarHide)
                    {
                        oCOM.ParamTpInt = sDadosParam[0];
                        oCOM.TpInt = oCOM.StrToEnumTpInt(oCOM.ParamTpInt);
                        oCOM.ArquivoTextoENV = sDadosParam[1];
                        // The response goes beside the input with a .RSP extension, so
                        // C:\x\req.001 gives C:\x\req.RSP.
                        oCOM.ArquivoTextoRSP = Path.ChangeExtension(oCOM.ArquivoTextoENV, ".RSP");
                    }
                    // A fixed-width font keeps the log's columns aligned.
                    rtbList.Font = new Font("Courier New", 8f);
                    Application.DoEvents();
                    if (!bIniciarHide)
                    {
                        try
                        {
                            // When fncMain returns false, waits 1.5 s so the log can be read. The
                            // finally block exits even if fncMain throws.
                            if (!oCOM.fncMain(rtbList))
                                System.Threading.Thread.Sleep(1500);
                        }
                        finally { Application.Exit(); }
                    }
                    else
                    {
                        niTray.Text = "Aguardando Solicitação...";
                        clsPublicas.prcDisplay(rtbList, ' ', niTray.Text);
                        WindowState = FormWindowState.Minimized;
                        // Tray mode starts polling here. Ticks begin only after the window is
                        // minimized.
                        trmListFile.Interval = 300; // 300mls
                        trmListFile.Enabled = true;
                    }
                    ///////////////////
                }
            }
            catch (IndexOutOfRangeException)
            {
                // Sem parametros apenas para exibir o nome do programa
            }
            catch (Exception ex)
            {
                MessageBox.Show(this, ex.Message, "Erro frmMain_Activated", MessageBoxButtons.OK, MessageBoxIcon.Error);
            }
        }
        /// <summary>
        /// In tray mode a user's close becomes a minimize, and frmMain_Resize then moves the window
        /// to the tray. Any other close reason stops the timer and lets the form close.
        /// </summary>
        private void frmMain_FormClosing(object sender, FormClosingEventArgs e)
        {
            try
            {
                if (bIniciarHide)
                {
                    switch (e.CloseReason)
                    {
                        case CloseReason.UserClosing:
                            e.Cancel = true;
                            WindowState = FormWindowState.Minimized;
                            break;
                        default:
                            trmListFile.Enabled = false;
                            break;
                    }
                }
            }
            catch (Exception ex)
            {
                MessageBox.Show(this, ex.Message, "Erro frmMain_FormClosing", MessageBoxButtons.OK, MessageBoxIcon.Error);
            }
        }
        private void frmMain_Load(object sender, EventArgs e)
        {
            try
            {
                trmListFile.Enabled = false;
                // VerOpen counts this process too, so only a second copy is rejected.
                if (VerOpen())
                {
                    MessageBox.Show(this, "Já Existe um Drararen Aberto!", "Atenção", MessageBoxButtons.OK, MessageBoxIcon.Warning);
                    Sair();
                }
            }
            catch (Exception ex)
            {
                MessageBox.Show(this, ex.Message, "Erro frmMain_Load", MessageBoxButtons.OK, MessageBoxIcon.Error);
            }
        }
        private void frmMain_Resize(object sender, EventArgs e)
        {
            try
            {
                // Minimizing in tray mode hides the taskbar button and shows the tray icon.
                // niTray_MouseDoubleClick reverses this.
                if (bIniciarHide && (WindowState == FormWindowState.Minimized))
                {
                    ShowInTaskbar = false;
                    niTray.Visible = true;
                }
            }
            catch (Exception ex)
            {
                MessageBox.Show(this, ex.Message, "Erro frmMain_Resize", MessageBoxButtons.OK, MessageBoxIcon.Error);
            }
        }
        /// <summary>
        /// Keeps the low 16 bits, so 0x0001F060 becomes 0xF060.
        /// </summary>
        static int LOWORD(int n) { return n & 0xffff; }
        #endregion

        #region Trimer
        private void trmListFile_Tick(object sender, EventArgs e)
        {
            if (trmListFile.Enabled)
            {
                // The timer stays off while a file is processed because prcDisplay calls DoEvents,
                // which could otherwise run another Tick while this one is still going. The
                // finally block turns it back on.
                trmListFile.Enabled = false;
                try
                {
                    string strESAT, sPathR;
                    strESAT = sPathR = string.Empty;
                    clsPublicas.ArquivosTrn(ref strESAT, ref sPathR); // entrada e saida de arquivos pelo SAT

                    // When no request file is waiting, the tick does nothing and polling
                    // continues.
                    if (clsPublicas.LocalizarArquivoEntrada(ref strESAT))
                    {
                        string sTray = "Processando Arquivo: " + strESAT;
                        // NotifyIcon.Text accepts at most 63 characters, so longer text is cut.
                        niTray.Text = sTray.Length > 63 ? sTray.Substring(0, 63) : sTray;
                        clsPublicas.prcDisplay(rtbList, 'C', "");
                        if (oCOM == null)
                            oCOM = new clsDraraRen();
                        oCOM.ParamTpInt = "SATSHP";
                        oCOM.TpInt = oCOM.StrToEnumTpInt(oCOM.ParamTpInt);
                        oCOM.ArquivoTextoENV = strESAT;
                        // For example, c:\tempsat\Resp\ plus intpos.001 gives
                        // c:\tempsat\Resp\intpos.001.
                        oCOM.ArquivoTextoRSP = sPathR + Path.GetFileName(strESAT);
                        oCOM.IniciarHide = bIniciarHide;
                        // Here the result is not checked; the display is reset whether fncMain
                        // succeeded or failed.
                        oCOM.fncMain(rtbList); // Chamada principal
                        niTray.Text = "Aguardando Solicitação...";
                        clsPublicas.prcDisplay(rtbList, 'C', "");
                        clsPublicas.prcDisplay(rtbList, ' ', "Aguardando Solicitação...");
                    }
                }
                catch (Exception ex)
                {
                    // After an error the idle state is shown again with the message below it, and
                    // polling resumes in the finally block.
                    niTray.Text = "Aguardando Solicitação...";
                    clsPublicas.prcDisplay(rtbList, 'C', "");
                    clsPublicas.prcDisplay(rtbList, ' ', "Aguardando Solicitação...");
                    clsPublicas.prcDisplay(rtbList, ' ', ex.Message);
                }
                finally
                {
                    trmListFile.Enabled = true;
                }
            }
        }
        #endregion
        private void Sair()
        {
            try
            {
                trmListFile.Enabled = false;
                // Cleared before exiting so FormClosing does not treat the close as a tray
                // minimize.
                bIniciarHide = false;
                Application.Exit();
            }
            catch (Exception ex)
            {
                MessageBox.Show(this, ex.Message, "Erro sair", MessageBoxButtons.OK, MessageBoxIcon.Error);
            }
        }

        private bool VerOpen()
        {
            try
            {
                int iMesmoNome = 0;
                // Matches by process name without extension, and the result includes the current
                // process, so more than one means another copy is running.
                Process[] pTodosOsProgramas = Process.GetProcessesByName("drararen");
                iMesmoNome = pTodosOsProgramas.Length;
                return iMesmoNome > 1;
            }
            catch (Exception ex)
            {
                throw new Exception("Erro VerOpen \n" + ex.Message);
            }
        }

        [PermissionSet(SecurityAction.Demand, Name = "FullTrust")]
        protected override void WndProc(ref Message m)
        {
            try
            {
                switch (m.Msg)
                {
                    // When Windows asks to end the session, polling stops and tray mode is cleared
                    // so the form can close.
                    case WM_QUERYENDSESSION:
                    case WM_ENDSESSION:
                        trmListFile.Stop();
                        trmListFile.Enabled = false;
                        bIniciarHide = false;
                        break;

                    case 0x112: // WM_SYSCOMMAND
                        // The low four bits of a system command are masked off, so 0xF063 becomes
                        // 0xF060.
                        int wParam = LOWORD((int)m.WParam) & 0xFFF0;
                        break;
                }
                // Every message still goes to the default handler after the checks above.
                base.WndProc(ref m);
            }
            catch (Exception ex)
            {
                MessageBox.Show(this, ex.Message, "Erro WndProc", MessageBoxButtons.OK, MessageBoxIcon.Error);
            }
        }

        private void frmMain_KeyDown(object sender, KeyEventArgs e)
        {
            // Ctrl+Alt+Shift+F9 is the key path out of tray mode, since a normal close only
            // minimizes.
            if (e.Alt && e.Control && e.Shift && e.KeyCode == Keys.F9)
            {
                Sair();
            }
        }
    }
}
