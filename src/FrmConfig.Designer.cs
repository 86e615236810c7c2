using Microsoft.VisualBasic.CompilerServices;
using System;
using System.ComponentModel;
using System.Diagnostics;
using System.Drawing;
using System.Runtime.CompilerServices;
using System.Windows.Forms;
namespace BraviZa
{
    [global::Microsoft.VisualBasic.CompilerServices.DesignerGenerated()]
    public partial class frmConfig : System.Windows.Forms.Form
    {

        //Form overrides dispose to clean up the component list.
        [DebuggerNonUserCode()]
        protected override void Dispose(bool disposing)
        {
            try
            {
                if (disposing && components != null)
                {
                    components.Dispose();
                }
            }
            finally
            {
                base.Dispose(disposing);
            }
        }

        // Required by the Windows Form Designer
        private System.ComponentModel.IContainer components;

        private Label _lblTitulo;
        private Button _btnCerrar;
        private Panel _pnlTitulo;
        private Panel _Panel1;
        private Panel _Panel001;
        private Panel _Panel008;
        private Panel _Panel010;
        private Panel _Panel009;
        private CheckBox _chkMsg6svm;
        private CheckBox _chkMsg6srb;
        private CheckBox _chkMsg21;
        private Label _Label6;
        private CheckBox _chkMsg6msm;
        private CheckBox _chkMsg6;
        private CheckBox _chkMsg8;
        private CheckBox _chkMsg181924;
        private CheckBox _chkMsg12;
        private CheckBox _chkMsg6ocean;

        // NOTE: The following procedure is required by the Windows Form Designer
        // It can be modified using the Windows Form Designer.  
        // Do not modify it using the code editor.
        [DebuggerStepThrough()]
        private void InitializeComponent()
        {
            var resources = new ComponentResourceManager(typeof(frmConfig));
            _lblTitulo = new Label();
            lblTitulo.MouseDown += new MouseEventHandler(lblTitulo_MouseDown);
            _btnCerrar = new Button();
            _btnCerrar.Click += new EventHandler(BtnCerrar_Click);
            _pnlTitulo = new Panel();
            _Panel1 = new Panel();
            _chkMsg6ocean = new CheckBox();
            _chkMsg6ocean.CheckedChanged += new EventHandler(ChkMsg6msm_CheckedChanged);
            _chkMsg12 = new CheckBox();
            _chkMsg12.CheckedChanged += new EventHandler(ChkMsg6msm_CheckedChanged);
            _chkMsg181924 = new CheckBox();
            _chkMsg181924.CheckedChanged += new EventHandler(ChkMsg6msm_CheckedChanged);
            _Panel001 = new Panel();
            _Panel008 = new Panel();
            _Panel010 = new Panel();
            _Panel009 = new Panel();
            _chkMsg6svm = new CheckBox();
            _chkMsg6svm.CheckedChanged += new EventHandler(ChkMsg6msm_CheckedChanged);
            _chkMsg6srb = new CheckBox();
            _chkMsg6srb.CheckedChanged += new EventHandler(ChkMsg6msm_CheckedChanged);
            _chkMsg21 = new CheckBox();
            _chkMsg21.CheckedChanged += new EventHandler(ChkMsg6msm_CheckedChanged);
            _Label6 = new Label();
            _chkMsg6msm = new CheckBox();
            _chkMsg6msm.CheckedChanged += new EventHandler(ChkMsg6msm_CheckedChanged);
            _chkMsg6 = new CheckBox();
            _chkMsg6.CheckedChanged += new EventHandler(ChkMsg6msm_CheckedChanged);
            _chkMsg8 = new CheckBox();
            _chkMsg8.CheckedChanged += new EventHandler(ChkMsg6msm_CheckedChanged);
            pnlTitulo.SuspendLayout();
            Panel1.SuspendLayout();
            this.SuspendLayout();
            // 
            // lblTitulo
            // 
            lblTitulo.Anchor = (AnchorStyles)(AnchorStyles.Left | AnchorStyles.Right);
            lblTitulo.Font = new Font("Audiowide", 15.75f, FontStyle.Regular, GraphicsUnit.Point, 0);
            lblTitulo.ForeColor = Color.White;
            lblTitulo.Location = new Point(0, 1);
            lblTitulo.Name = "lblTitulo";
            lblTitulo.Size = new Size(225, 30);
            lblTitulo.TabIndex = 0;
            lblTitulo.Text = "SETTINGS";
            lblTitulo.TextAlign = ContentAlignment.MiddleCenter;
            // 
            // btnCerrar
            // 
            btnCerrar.Anchor = (AnchorStyles)(AnchorStyles.Top | AnchorStyles.Right);
            btnCerrar.BackColor = Color.FromArgb(0, 79, 111);
            btnCerrar.BackgroundImage = My.Resources.Resources.Cerrar01;
            btnCerrar.BackgroundImageLayout = ImageLayout.Center;
            btnCerrar.FlatAppearance.BorderSize = 0;
            btnCerrar.FlatAppearance.MouseDownBackColor = Color.FromArgb(0, 79, 111);
            btnCerrar.FlatAppearance.MouseOverBackColor = Color.Red;
            btnCerrar.FlatStyle = FlatStyle.Flat;
            btnCerrar.Font = new Font("Century Gothic", 11f, FontStyle.Bold);
            btnCerrar.ForeColor = SystemColors.ButtonHighlight;
            btnCerrar.Location = new Point(194, 4);
            btnCerrar.Name = "btnCerrar";
            btnCerrar.Size = new Size(31, 27);
            btnCerrar.TabIndex = 160;
            btnCerrar.UseVisualStyleBackColor = false;
            // 
            // pnlTitulo
            // 
            pnlTitulo.BackColor = Color.FromArgb(0, 79, 111);
            pnlTitulo.Controls.Add(btnCerrar);
            pnlTitulo.Controls.Add(lblTitulo);
            pnlTitulo.Dock = DockStyle.Top;
            pnlTitulo.Location = new Point(0, 0);
            pnlTitulo.Name = "pnlTitulo";
            pnlTitulo.Size = new Size(229, 35);
            pnlTitulo.TabIndex = 6;
            // 
            // Panel1
            // 
            Panel1.Anchor = (AnchorStyles)(AnchorStyles.Top | AnchorStyles.Bottom | AnchorStyles.Left | AnchorStyles.Right);
            Panel1.BackColor = Color.White;
            Panel1.Controls.Add(chkMsg6ocean);
            Panel1.Controls.Add(chkMsg12);
            Panel1.Controls.Add(chkMsg181924);
            Panel1.Controls.Add(Panel001);
            Panel1.Controls.Add(Panel008);
            Panel1.Controls.Add(Panel010);
            Panel1.Controls.Add(Panel009);
            Panel1.Controls.Add(chkMsg6svm);
            Panel1.Controls.Add(chkMsg6srb);
            Panel1.Controls.Add(chkMsg21);
            Panel1.Controls.Add(Label6);
            Panel1.Controls.Add(chkMsg6msm);
            Panel1.Controls.Add(chkMsg6);
            Panel1.Controls.Add(chkMsg8);
            Panel1.Location = new Point(0, 35);
            Panel1.Name = "Panel1";
            Panel1.Size = new Size(235, 420);
            Panel1.TabIndex = 8;
            // 
            // chkMsg6ocean
            // 
            chkMsg6ocean.AutoSize = true;
            chkMsg6ocean.FlatAppearance.CheckedBackColor = Color.FromArgb(0, 81, 112);
            chkMsg6ocean.FlatStyle = FlatStyle.Flat;
            chkMsg6ocean.Font = new Font("Roboto", 9f);
            chkMsg6ocean.ForeColor = Color.FromArgb(0, 74, 108);
            chkMsg6ocean.Location = new Point(62, 204);
            chkMsg6ocean.Name = "chkMsg6ocean";
            chkMsg6ocean.Padding = new Padding(6, 0, 0, 0);
            chkMsg6ocean.Size = new Size(107, 18);
            chkMsg6ocean.TabIndex = 203;
            chkMsg6ocean.Text = "MSG 6 OCEAN";
            chkMsg6ocean.UseVisualStyleBackColor = true;
            // 
            // chkMsg12
            // 
            chkMsg12.AutoSize = true;
            chkMsg12.FlatAppearance.BorderColor = Color.FromArgb(0, 81, 112);
            chkMsg12.FlatAppearance.CheckedBackColor = Color.FromArgb(0, 91, 112);
            chkMsg12.FlatStyle = FlatStyle.Flat;
            chkMsg12.Font = new Font("Roboto", 9f);
            chkMsg12.ForeColor = Color.FromArgb(0, 74, 108);
            chkMsg12.Location = new Point(62, 312);
            chkMsg12.Name = "chkMsg12";
            chkMsg12.Padding = new Padding(6, 0, 0, 0);
            chkMsg12.Size = new Size(71, 18);
            chkMsg12.TabIndex = 202;
            chkMsg12.Text = "MSG 12";
            chkMsg12.UseVisualStyleBackColor = true;
            // 
            // chkMsg181924
            // 
            chkMsg181924.AutoSize = true;
            chkMsg181924.FlatAppearance.CheckedBackColor = Color.FromArgb(0, 81, 112);
            chkMsg181924.FlatStyle = FlatStyle.Flat;
            chkMsg181924.Font = new Font("Roboto", 9f);
            chkMsg181924.ForeColor = Color.FromArgb(0, 74, 108);
            chkMsg181924.Location = new Point(62, 240);
            chkMsg181924.Name = "chkMsg181924";
            chkMsg181924.Padding = new Padding(6, 0, 0, 0);
            chkMsg181924.Size = new Size(123, 18);
            chkMsg181924.TabIndex = 201;
            chkMsg181924.Text = "MSG 18 19 24 (6)";
            chkMsg181924.UseVisualStyleBackColor = true;
            // 
            // Panel001
            // 
            Panel001.Anchor = (AnchorStyles)(AnchorStyles.Top | AnchorStyles.Bottom | AnchorStyles.Left | AnchorStyles.Right);
            Panel001.BackColor = Color.FromArgb(149, 181, 197);
            Panel001.Location = new Point(27, 30);
            Panel001.Name = "Panel001";
            Panel001.Size = new Size(1, 362);
            Panel001.TabIndex = 197;
            // 
            // Panel008
            // 
            Panel008.Anchor = (AnchorStyles)(AnchorStyles.Top | AnchorStyles.Bottom | AnchorStyles.Left | AnchorStyles.Right);
            Panel008.BackColor = Color.FromArgb(149, 181, 197);
            Panel008.Location = new Point(203, 30);
            Panel008.Name = "Panel008";
            Panel008.Size = new Size(1, 362);
            Panel008.TabIndex = 196;
            // 
            // Panel010
            // 
            Panel010.Anchor = (AnchorStyles)(AnchorStyles.Bottom | AnchorStyles.Left | AnchorStyles.Right);
            Panel010.BackColor = Color.FromArgb(149, 181, 197);
            Panel010.Location = new Point(27, 392);
            Panel010.Name = "Panel010";
            Panel010.Size = new Size(177, 1);
            Panel010.TabIndex = 183;
            // 
            // Panel009
            // 
            Panel009.BackColor = Color.FromArgb(149, 181, 197);
            Panel009.Location = new Point(27, 30);
            Panel009.Name = "Panel009";
            Panel009.Size = new Size(177, 1);
            Panel009.TabIndex = 181;
            // 
            // chkMsg6svm
            // 
            chkMsg6svm.AutoSize = true;
            chkMsg6svm.FlatAppearance.CheckedBackColor = Color.FromArgb(0, 81, 112);
            chkMsg6svm.FlatStyle = FlatStyle.Flat;
            chkMsg6svm.Font = new Font("Roboto", 9f);
            chkMsg6svm.ForeColor = Color.FromArgb(0, 74, 108);
            chkMsg6svm.Location = new Point(62, 169);
            chkMsg6svm.Name = "chkMsg6svm";
            chkMsg6svm.Padding = new Padding(6, 0, 0, 0);
            chkMsg6svm.Size = new Size(92, 18);
            chkMsg6svm.TabIndex = 192;
            chkMsg6svm.Text = "MSG 6 SVM";
            chkMsg6svm.UseVisualStyleBackColor = true;
            // 
            // chkMsg6srb
            // 
            chkMsg6srb.AutoSize = true;
            chkMsg6srb.FlatAppearance.CheckedBackColor = Color.FromArgb(0, 81, 112);
            chkMsg6srb.FlatStyle = FlatStyle.Flat;
            chkMsg6srb.Font = new Font("Roboto", 9f);
            chkMsg6srb.ForeColor = Color.FromArgb(0, 74, 108);
            chkMsg6srb.Location = new Point(62, 134);
            chkMsg6srb.Name = "chkMsg6srb";
            chkMsg6srb.Padding = new Padding(6, 0, 0, 0);
            chkMsg6srb.Size = new Size(88, 18);
            chkMsg6srb.TabIndex = 191;
            chkMsg6srb.Text = "MSG 6 SRB";
            chkMsg6srb.UseVisualStyleBackColor = true;
            // 
            // chkMsg21
            // 
            chkMsg21.AutoSize = true;
            chkMsg21.FlatAppearance.BorderColor = Color.FromArgb(0, 81, 112);
            chkMsg21.FlatAppearance.CheckedBackColor = Color.FromArgb(0, 91, 112);
            chkMsg21.FlatStyle = FlatStyle.Flat;
            chkMsg21.Font = new Font("Roboto", 9f);
            chkMsg21.ForeColor = Color.FromArgb(0, 74, 108);
            chkMsg21.Location = new Point(62, 347);
            chkMsg21.Name = "chkMsg21";
            chkMsg21.Padding = new Padding(6, 0, 0, 0);
            chkMsg21.Size = new Size(71, 18);
            chkMsg21.TabIndex = 188;
            chkMsg21.Text = "MSG 21";
            chkMsg21.UseVisualStyleBackColor = true;
            // 
            // Label6
            // 
            Label6.Font = new Font("Roboto", 9f);
            Label6.ForeColor = Color.FromArgb(0, 74, 108);
            Label6.Location = new Point(37, 43);
            Label6.Name = "Label6";
            Label6.Size = new Size(59, 14);
            Label6.TabIndex = 182;
            Label6.Text = "Filters:";
            Label6.TextAlign = ContentAlignment.MiddleCenter;
            // 
            // chkMsg6msm
            // 
            chkMsg6msm.AutoSize = true;
            chkMsg6msm.FlatAppearance.CheckedBackColor = Color.FromArgb(0, 81, 112);
            chkMsg6msm.FlatStyle = FlatStyle.Flat;
            chkMsg6msm.Font = new Font("Roboto", 9f);
            chkMsg6msm.ForeColor = Color.FromArgb(0, 74, 108);
            chkMsg6msm.Location = new Point(62, 67);
            chkMsg6msm.Name = "chkMsg6msm";
            chkMsg6msm.Padding = new Padding(6, 0, 0, 0);
            chkMsg6msm.Size = new Size(94, 18);
            chkMsg6msm.TabIndex = 185;
            chkMsg6msm.Text = "MSG 6 TELSAREX";
            chkMsg6msm.UseVisualStyleBackColor = true;
            // 
            // chkMsg6
            // 
            chkMsg6.AutoSize = true;
            chkMsg6.FlatAppearance.CheckedBackColor = Color.FromArgb(0, 81, 112);
            chkMsg6.FlatStyle = FlatStyle.Flat;
            chkMsg6.Font = new Font("Roboto", 9f);
            chkMsg6.ForeColor = Color.FromArgb(0, 74, 108);
            chkMsg6.Location = new Point(62, 100);
            chkMsg6.Name = "chkMsg6";
            chkMsg6.Padding = new Padding(6, 0, 0, 0);
            chkMsg6.Size = new Size(64, 18);
            chkMsg6.TabIndex = 186;
            chkMsg6.Text = "MSG 6";
            chkMsg6.UseVisualStyleBackColor = true;
            // 
            // chkMsg8
            // 
            chkMsg8.AutoSize = true;
            chkMsg8.FlatAppearance.CheckedBackColor = Color.FromArgb(0, 81, 112);
            chkMsg8.FlatStyle = FlatStyle.Flat;
            chkMsg8.Font = new Font("Roboto", 9f);
            chkMsg8.ForeColor = Color.FromArgb(0, 74, 108);
            chkMsg8.Location = new Point(62, 277);
            chkMsg8.Name = "chkMsg8";
            chkMsg8.Padding = new Padding(6, 0, 0, 0);
            chkMsg8.Size = new Size(64, 18);
            chkMsg8.TabIndex = 187;
            chkMsg8.Text = "MSG 8";
            chkMsg8.UseVisualStyleBackColor = true;
            // 
            // frmConfig
            // 
            AutoScaleDimensions = new SizeF(6f, 13f);
            AutoScaleMode = AutoScaleMode.Font;
            ClientSize = new Size(229, 454);
            ControlBox = false;
            Controls.Add(Panel1);
            Controls.Add(pnlTitulo);
            Icon = (Icon)resources.GetObject("$this.Icon");
            MaximizeBox = false;
            MaximumSize = new Size(245, 470);
            MinimizeBox = false;
            MinimumSize = new Size(245, 470);
            Name = "frmConfig";
            StartPosition = FormStartPosition.CenterParent;
            pnlTitulo.ResumeLayout(false);
            Panel1.ResumeLayout(false);
            Panel1.PerformLayout();
            this.ResumeLayout(false);

        }

        internal virtual Label lblTitulo
        {
            get
            {
                return _lblTitulo;
            }

            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                if (_lblTitulo != null)
                {
                    _lblTitulo.MouseDown -= lblTitulo_MouseDown;
                }

                _lblTitulo = value;
                if (_lblTitulo != null)
                {
                    _lblTitulo.MouseDown += lblTitulo_MouseDown;
                }
            }
        }

        internal virtual Button btnCerrar
        {
            get
            {
                return _btnCerrar;
            }

            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                if (_btnCerrar != null)
                {
                    _btnCerrar.Click -= BtnCerrar_Click;
                }

                _btnCerrar = value;
                if (_btnCerrar != null)
                {
                    _btnCerrar.Click += BtnCerrar_Click;
                }
            }
        }

        internal virtual Panel pnlTitulo
        {
            get
            {
                return _pnlTitulo;
            }

            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                _pnlTitulo = value;
            }
        }

        internal virtual Panel Panel1
        {
            get
            {
                return _Panel1;
            }

            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                _Panel1 = value;
            }
        }

        internal virtual Panel Panel001
        {
            get
            {
                return _Panel001;
            }

            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                _Panel001 = value;
            }
        }

        internal virtual Panel Panel008
        {
            get
            {
                return _Panel008;
            }

            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                _Panel008 = value;
            }
        }

        internal virtual Panel Panel010
        {
            get
            {
                return _Panel010;
            }

            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                _Panel010 = value;
            }
        }

        internal virtual Panel Panel009
        {
            get
            {
                return _Panel009;
            }

            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                _Panel009 = value;
            }
        }

        internal virtual CheckBox chkMsg6svm
        {
            get
            {
                return _chkMsg6svm;
            }

            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                if (_chkMsg6svm != null)
                {
                    _chkMsg6svm.CheckedChanged -= ChkMsg6msm_CheckedChanged;
                }

                _chkMsg6svm = value;
                if (_chkMsg6svm != null)
                {
                    _chkMsg6svm.CheckedChanged += ChkMsg6msm_CheckedChanged;
                }
            }
        }

        internal virtual CheckBox chkMsg6srb
        {
            get
            {
                return _chkMsg6srb;
            }

            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                if (_chkMsg6srb != null)
                {
                    _chkMsg6srb.CheckedChanged -= ChkMsg6msm_CheckedChanged;
                }

                _chkMsg6srb = value;
                if (_chkMsg6srb != null)
                {
                    _chkMsg6srb.CheckedChanged += ChkMsg6msm_CheckedChanged;
                }
            }
        }

        internal virtual CheckBox chkMsg21
        {
            get
            {
                return _chkMsg21;
            }

            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                if (_chkMsg21 != null)
                {
                    _chkMsg21.CheckedChanged -= ChkMsg6msm_CheckedChanged;
                }

                _chkMsg21 = value;
                if (_chkMsg21 != null)
                {
                    _chkMsg21.CheckedChanged += ChkMsg6msm_CheckedChanged;
                }
            }
        }

        internal virtual Label Label6
        {
            get
            {
                return _Label6;
            }

            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                _Label6 = value;
            }
        }

        internal virtual CheckBox chkMsg6msm
        {
            get
            {
                return _chkMsg6msm;
            }

            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                if (_chkMsg6msm != null)
                {
                    _chkMsg6msm.CheckedChanged -= ChkMsg6msm_CheckedChanged;
                }

                _chkMsg6msm = value;
                if (_chkMsg6msm != null)
                {
                    _chkMsg6msm.CheckedChanged += ChkMsg6msm_CheckedChanged;
                }
            }
        }

        internal virtual CheckBox chkMsg6
        {
            get
            {
                return _chkMsg6;
            }

            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                if (_chkMsg6 != null)
                {
                    _chkMsg6.CheckedChanged -= ChkMsg6msm_CheckedChanged;
                }

                _chkMsg6 = value;
                if (_chkMsg6 != null)
                {
                    _chkMsg6.CheckedChanged += ChkMsg6msm_CheckedChanged;
                }
            }
        }

        internal virtual CheckBox chkMsg8
        {
            get
            {
                return _chkMsg8;
            }

            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                if (_chkMsg8 != null)
                {
                    _chkMsg8.CheckedChanged -= ChkMsg6msm_CheckedChanged;
                }

                _chkMsg8 = value;
                if (_chkMsg8 != null)
                {
                    _chkMsg8.CheckedChanged += ChkMsg6msm_CheckedChanged;
                }
            }
        }

        internal virtual CheckBox chkMsg181924
        {
            get
            {
                return _chkMsg181924;
            }

            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                if (_chkMsg181924 != null)
                {
                    _chkMsg181924.CheckedChanged -= ChkMsg6msm_CheckedChanged;
                }

                _chkMsg181924 = value;
                if (_chkMsg181924 != null)
                {
                    _chkMsg181924.CheckedChanged += ChkMsg6msm_CheckedChanged;
                }
            }
        }

        internal virtual CheckBox chkMsg12
        {
            get
            {
                return _chkMsg12;
            }

            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                if (_chkMsg12 != null)
                {
                    _chkMsg12.CheckedChanged -= ChkMsg6msm_CheckedChanged;
                }

                _chkMsg12 = value;
                if (_chkMsg12 != null)
                {
                    _chkMsg12.CheckedChanged += ChkMsg6msm_CheckedChanged;
                }
            }
        }

        internal virtual CheckBox chkMsg6ocean
        {
            get
            {
                return _chkMsg6ocean;
            }

            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                if (_chkMsg6ocean != null)
                {
                    _chkMsg6ocean.CheckedChanged -= ChkMsg6msm_CheckedChanged;
                }

                _chkMsg6ocean = value;
                if (_chkMsg6ocean != null)
                {
                    _chkMsg6ocean.CheckedChanged += ChkMsg6msm_CheckedChanged;
                }
            }
        }
    }
}
