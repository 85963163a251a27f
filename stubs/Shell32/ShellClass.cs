// Stand-in for the Windows shell's COM library (Shell32 interop: ShellClass, IShellDispatch6),
// which cannot be had outside Windows. It holds only the member Auxiliar.MostrarDesktop calls:
// ToggleDesktop, which here minimizes every open window of this program, and on the next call
// brings them back to the state they had.
using System.Collections.Generic;
using System.Windows.Forms;

namespace Shell32
{
    /// <summary>
    /// The shell's automation interface, reduced to ToggleDesktop.
    /// </summary>
    public interface IShellDispatch6
    {
        void ToggleDesktop();
    }

    /// <summary>
    /// The shell object.
    /// </summary>
    public class ShellClass : IShellDispatch6
    {
        #region Campos
        private static readonly Dictionary<Form, FormWindowState> m_dicEstados = new Dictionary<Form, FormWindowState>();
        #endregion

        #region Métodos
        /// <summary>
        /// Minimizes the program's open windows, or restores those it minimized before.
        /// </summary>
        public void ToggleDesktop()
        {
            if (m_dicEstados.Count > 0)
            {
                foreach (KeyValuePair<Form, FormWindowState> kvEstado in m_dicEstados)
                    if (!kvEstado.Key.IsDisposed) kvEstado.Key.WindowState = kvEstado.Value;
                m_dicEstados.Clear();
                return;
            }

            foreach (Form frmForm in Application.OpenForms)
            {
                if (frmForm.WindowState == FormWindowState.Minimized) continue;
                m_dicEstados[frmForm] = frmForm.WindowState;
            }
            foreach (Form frmForm in m_dicEstados.Keys)
                frmForm.WindowState = FormWindowState.Minimized;
        }
        #endregion
    }
}
