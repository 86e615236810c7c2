Namespace BraviZa
Partial Class Form1
    Inherits System.Windows.Forms.Form

    Friend WithEvents txtEntrada As System.Windows.Forms.TextBox
    Friend WithEvents dgvResumen As System.Windows.Forms.DataGridView
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents btnBorrar As System.Windows.Forms.Button
    Friend WithEvents btnImportarFichero As System.Windows.Forms.Button
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents lnkRefrescarCOM As System.Windows.Forms.LinkLabel
    Friend WithEvents cmbSerials As System.Windows.Forms.ComboBox
    Friend WithEvents SerialPort1 As System.IO.Ports.SerialPort
    Friend WithEvents cmbConfiguracionSerial232 As System.Windows.Forms.ComboBox
    Friend WithEvents rbtnCOM As System.Windows.Forms.RadioButton
    Friend WithEvents pnlCOM As System.Windows.Forms.Panel
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents rbtnFile As System.Windows.Forms.RadioButton
    Friend WithEvents rbtnTCP As System.Windows.Forms.RadioButton
    Friend WithEvents pnlTCP As System.Windows.Forms.Panel
    Friend WithEvents nudPuertoClienteIP As System.Windows.Forms.NumericUpDown
    Friend WithEvents LabelX59 As System.Windows.Forms.Label
    Friend WithEvents btnExportar As System.Windows.Forms.Button
    Friend WithEvents SaveFileDialog1 As System.Windows.Forms.SaveFileDialog
    Friend WithEvents pnlOpciones As System.Windows.Forms.Panel
    Friend WithEvents lblInfoNumExport As System.Windows.Forms.Label
    Friend WithEvents txtIP As System.Windows.Forms.TextBox
    Friend WithEvents pnlWarning As System.Windows.Forms.Panel
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents lblWarning As System.Windows.Forms.Label
    Friend WithEvents picLogTelsaRex As System.Windows.Forms.PictureBox
    Friend WithEvents pnlFile As System.Windows.Forms.Panel
    Friend WithEvents pnlTitulo As System.Windows.Forms.Panel
    Friend WithEvents lblTitulo As System.Windows.Forms.Label
    Friend WithEvents btnMinimizar As System.Windows.Forms.Button
    Friend WithEvents btnCerrar As System.Windows.Forms.Button
    Friend WithEvents btnMaximizar As System.Windows.Forms.Button
    Friend WithEvents lblVersion As System.Windows.Forms.Label
    Friend WithEvents btnInfo As System.Windows.Forms.Button
    Friend WithEvents btnPlayPause As System.Windows.Forms.Button
    Friend WithEvents PictureBox2 As System.Windows.Forms.PictureBox
    Friend WithEvents cInd As DataGridViewTextBoxColumn
    Friend WithEvents cFechaUTC As DataGridViewTextBoxColumn
    Friend WithEvents cError As DataGridViewTextBoxColumn
    Friend WithEvents cCheckSum As DataGridViewTextBoxColumn
    Friend WithEvents cMMSI As DataGridViewTextBoxColumn
    Friend WithEvents cName As DataGridViewTextBoxColumn
    Friend WithEvents cTipo As DataGridViewTextBoxColumn
    Friend WithEvents cPartes As DataGridViewTextBoxColumn
    Friend WithEvents cDAC As DataGridViewTextBoxColumn
    Friend WithEvents cFI As DataGridViewTextBoxColumn
    Friend WithEvents cSID As DataGridViewTextBoxColumn
    Friend WithEvents cNMEA As DataGridViewTextBoxColumn
    Friend WithEvents cComent As DataGridViewTextBoxColumn
    Friend WithEvents cStrbit As DataGridViewTextBoxColumn
    Friend WithEvents cNMEAinterno As DataGridViewTextBoxColumn
    Friend WithEvents btnOpenSerialPort As Button
    Friend WithEvents btnTCPConectar As Button
    Friend WithEvents lblTramasMinuto As Label
    Friend WithEvents tmrTramasMin As Timer
End Class
End Namespace
