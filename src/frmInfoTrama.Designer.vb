Namespace BraviZa
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmInfoTrama
    Inherits System.Windows.Forms.Form

    'Form reemplaza a Dispose para limpiar la lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Requerido por el Diseñador de Windows Forms
    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.dgvInfoTrama = New System.Windows.Forms.DataGridView()
        Me.cCampo = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.cValor = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.cDescripcion = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.lblTitulo = New System.Windows.Forms.Label()
        Me.pnlBotones = New System.Windows.Forms.Panel()
        Me.btnCerrar = New System.Windows.Forms.Button()
        CType(Me.dgvInfoTrama, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlBotones.SuspendLayout()
        Me.SuspendLayout()
        '
        'dgvInfoTrama
        '
        Me.dgvInfoTrama.AllowUserToAddRows = False
        Me.dgvInfoTrama.AllowUserToDeleteRows = False
        Me.dgvInfoTrama.AllowUserToResizeRows = False
        Me.dgvInfoTrama.BackgroundColor = System.Drawing.Color.White
        Me.dgvInfoTrama.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvInfoTrama.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.cCampo, Me.cValor, Me.cDescripcion})
        Me.dgvInfoTrama.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgvInfoTrama.Location = New System.Drawing.Point(0, 30)
        Me.dgvInfoTrama.Name = "dgvInfoTrama"
        Me.dgvInfoTrama.ReadOnly = True
        Me.dgvInfoTrama.RowHeadersVisible = False
        Me.dgvInfoTrama.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvInfoTrama.Size = New System.Drawing.Size(784, 491)
        Me.dgvInfoTrama.TabIndex = 0
        '
        'cCampo
        '
        Me.cCampo.HeaderText = "Field"
        Me.cCampo.Name = "cCampo"
        Me.cCampo.ReadOnly = True
        Me.cCampo.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.cCampo.Width = 230
        '
        'cValor
        '
        Me.cValor.HeaderText = "Value"
        Me.cValor.Name = "cValor"
        Me.cValor.ReadOnly = True
        Me.cValor.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.cValor.Width = 150
        '
        'cDescripcion
        '
        Me.cDescripcion.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.cDescripcion.HeaderText = "Description"
        Me.cDescripcion.Name = "cDescripcion"
        Me.cDescripcion.ReadOnly = True
        Me.cDescripcion.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'lblTitulo
        '
        Me.lblTitulo.BackColor = System.Drawing.Color.FromArgb(0, 74, 112)
        Me.lblTitulo.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblTitulo.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.0!, System.Drawing.FontStyle.Bold)
        Me.lblTitulo.ForeColor = System.Drawing.Color.White
        Me.lblTitulo.Location = New System.Drawing.Point(0, 0)
        Me.lblTitulo.Name = "lblTitulo"
        Me.lblTitulo.Padding = New System.Windows.Forms.Padding(6, 0, 0, 0)
        Me.lblTitulo.Size = New System.Drawing.Size(784, 30)
        Me.lblTitulo.TabIndex = 1
        Me.lblTitulo.Text = "MESSAGE"
        Me.lblTitulo.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'pnlBotones
        '
        Me.pnlBotones.Controls.Add(Me.btnCerrar)
        Me.pnlBotones.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlBotones.Location = New System.Drawing.Point(0, 521)
        Me.pnlBotones.Name = "pnlBotones"
        Me.pnlBotones.Size = New System.Drawing.Size(784, 40)
        Me.pnlBotones.TabIndex = 2
        '
        'btnCerrar
        '
        Me.btnCerrar.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCerrar.Location = New System.Drawing.Point(682, 8)
        Me.btnCerrar.Name = "btnCerrar"
        Me.btnCerrar.Size = New System.Drawing.Size(90, 25)
        Me.btnCerrar.TabIndex = 0
        Me.btnCerrar.Text = "CLOSE"
        Me.btnCerrar.UseVisualStyleBackColor = True
        '
        'frmInfoTrama
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnCerrar
        Me.ClientSize = New System.Drawing.Size(784, 561)
        ' The grid is added first so that it fills what the title and the button bar leave.
        Me.Controls.Add(Me.dgvInfoTrama)
        Me.Controls.Add(Me.lblTitulo)
        Me.Controls.Add(Me.pnlBotones)
        Me.MinimumSize = New System.Drawing.Size(400, 300)
        Me.Name = "frmInfoTrama"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.WindowsDefaultLocation
        Me.Text = "Frame details"
        CType(Me.dgvInfoTrama, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlBotones.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents dgvInfoTrama As System.Windows.Forms.DataGridView
    Friend WithEvents cCampo As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents cValor As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents cDescripcion As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents lblTitulo As System.Windows.Forms.Label
    Friend WithEvents pnlBotones As System.Windows.Forms.Panel
    Friend WithEvents btnCerrar As System.Windows.Forms.Button
End Class
End Namespace
