/*
 * Shows nine filter checkboxes that are restored from one semicolon-separated settings string on
 * load and written back on every change. Load raises a flag on Form1 while it assigns the boxes,
 * so their CheckedChanged events reach a single save routine that returns early. Each save
 * persists the settings and copies every box onto matching Form1 fields. Dragging the title label
 * goes through two Win32 calls, and closing this form also closes frmMMSI.
 */
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using System;
using System.Runtime.InteropServices;
using System.Windows.Forms;
namespace BraviZa
{
    public partial class frmConfig : System.Windows.Forms.Form
    {

        [DllImport("user32.DLL", EntryPoint = "ReleaseCapture")]
        private static extern void ReleaseCapture();

        [DllImport("user32.DLL", EntryPoint = "SendMessage")]
        private static extern void SendMessage(System.IntPtr hWnd, int wMsg, int wParam, int lParam);

        public frmConfig()
        {
            Load += new EventHandler(frmConfig_Load);
            Closing += new System.ComponentModel.CancelEventHandler(frmConfig_Closing);
            InitializeComponent();
        }

        protected override CreateParams CreateParams
        {
            get
            {
                var CP = base.CreateParams;
                // Ors one extra extended style bit into the base parameters; all other creation
                // settings are kept.
                CP.ExStyle = CP.ExStyle | 0x2000000;
                return CP;
            }
        }

        private void lblTitulo_MouseDown(object sender, MouseEventArgs e)
        {
            ReleaseCapture();
            // Capture is released before the message is sent to this form's own handle; the title
            // label's MouseDown is its only trigger.
            SendMessage(this.Handle, 0x112, 0xf012, 0);
        }

        // Cargar check filtros
        private void frmConfig_Load(object sender, EventArgs e)
        {
            try
            {
                if (Operators.CompareString(My.MySettingsProperty.Settings.OpcionesFiltros, "", false) != 0)
                {
                    // Split keeps empty entries, so "True;False" gives two items and UBound 1.
                    string[] valores = Strings.Split(My.MySettingsProperty.Settings.OpcionesFiltros, ";", -1, CompareMethod.Binary);

                    // Verificación de tamaño mínimo
                    if (Information.UBound(valores, 1) >= 8)
                    {
                        // The flag makes GuardarOpcionesChecksFiltros return at once, so the nine
                        // assignments below don't each save a half-restored set.
                        My.MyProject.Forms.Form1.mvarModificandoOpcionesPorCodigo = true;

                        // Asignar checkboxes
                        chkMsg6msm.Checked = Conversions.ToBoolean(valores[0+ 0]);
                        // Index order must match the concatenation order in
                        // GuardarOpcionesChecksFiltros. A saved string with fewer than nine parts
                        // (UBound below 8) leaves every box unchanged, and parts past index 8 are
                        // ignored.
                        chkMsg6.Checked = Conversions.ToBoolean(valores[0 + 1]);
                        chkMsg8.Checked = Conversions.ToBoolean(valores[0 + 2]);
                        chkMsg21.Checked = Conversions.ToBoolean(valores[0 + 3]);
                        chkMsg6srb.Checked = Conversions.ToBoolean(valores[0 + 4]);
                        chkMsg6svm.Checked = Conversions.ToBoolean(valores[0 + 5]);
                        chkMsg181924.Checked = Conversions.ToBoolean(valores[0 + 6]);
                        chkMsg12.Checked = Conversions.ToBoolean(valores[0 + 7]);
                        chkMsg6ocean.Checked = Conversions.ToBoolean(valores[0 + 8]);

                        My.MyProject.Forms.Form1.mvarModificandoOpcionesPorCodigo = false;
                    }
                }

                // Also clears the flag when the stored string is empty or too short.
                My.MyProject.Forms.Form1.mvarModificandoOpcionesPorCodigo = false;
            }
            catch (Exception ex)
            {
                ProjectData.SetProjectError(ex);
                // Text that ToBoolean can't read, such as "yes", lands here and shows a critical
                // message box.
                Interaction.MsgBox("Error []: " + ex.Message, MsgBoxStyle.Critical, null);
                ProjectData.ClearProjectError();
            }
        }

        /// <summary>
        /// All nine filter checkboxes are wired to this one handler by their designer setters.
        /// </summary>
        private void ChkMsg6msm_CheckedChanged(object sender, System.EventArgs e)
        {
            GuardarOpcionesChecksFiltros();
        }

        // =================================================================
        // ESTO ES LO QUE HACE QUE AL MARCAR EL CHECK SE GUARDE TODO
        // =================================================================
        public void GuardarOpcionesChecksFiltros()
        {
            try
            {
                // Si el formulario no es visible o estamos cargando, no guardes
                if (!Visible | My.MyProject.Forms.Form1.mvarModificandoOpcionesPorCodigo)
                    return;

                // Concatenating a Boolean yields "True" or "False", which ToBoolean in
                // frmConfig_Load reads back. For example, only the first box checked gives
                // "True;False;False;False;False;False;False;False;False".
                My.MySettingsProperty.Settings.OpcionesFiltros =
                    chkMsg6msm.Checked + ";" + chkMsg6.Checked + ";" + chkMsg8.Checked + ";" + chkMsg21.Checked + ";" + chkMsg6srb.Checked + ";" + chkMsg6svm.Checked + ";" + chkMsg181924.Checked + ";" + chkMsg12.Checked + ";" + chkMsg6ocean.Checked;

                // The string is persisted first, then each box is copied to Form1 so it sees the
                // change without rereading settings.
                My.MySettingsProperty.Settings.Save();

                // Actualizar Form1 en tiempo real
                My.MyProject.Forms.Form1.mvarchkMsg6msm = chkMsg6msm.Checked;
                My.MyProject.Forms.Form1.mvarchkMsg6 = chkMsg6.Checked;
                My.MyProject.Forms.Form1.mvarchkMsg8 = chkMsg8.Checked;
                My.MyProject.Forms.Form1.mvarchkMsg21 = chkMsg21.Checked;
                My.MyProject.Forms.Form1.mvarchkMsg6srb = chkMsg6srb.Checked;
                My.MyProject.Forms.Form1.mvarchkMsg6svm = chkMsg6svm.Checked;
                My.MyProject.Forms.Form1.mvarchkMsg181924 = chkMsg181924.Checked;
                My.MyProject.Forms.Form1.mvarchkMsg12 = chkMsg12.Checked;
                My.MyProject.Forms.Form1.mvarchkMsg6ocean = chkMsg6ocean.Checked;
            }
            catch (Exception ex)
            {
                // Errors here are dropped silently, unlike the message box in frmConfig_Load.
                ProjectData.SetProjectError(ex);
                ProjectData.ClearProjectError();
            }
        }

        private void frmConfig_Closing(object sender, System.ComponentModel.CancelEventArgs e)
        {
            // Closing this settings form also closes frmMMSI.
            My.MyProject.Forms.frmMMSI.Close();
        }
    }
}
