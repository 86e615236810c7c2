Namespace BraviZa
Partial Class Form1
    Inherits System.Windows.Forms.Form

    Friend WithEvents Label2 As Label
    Friend WithEvents TabControl1 As TabControl
    Friend WithEvents TabPage1 As TabPage
    Friend WithEvents TabPage2 As TabPage
    Friend WithEvents Label4 As Label
    Friend WithEvents txtAddMMSI_3 As TextBox
    Friend WithEvents Label5 As Label
    Friend WithEvents btnAddMMSI_1 As Button
    Friend WithEvents btnBorrarMMSI As Button
    Friend WithEvents txtAddMMSI_1 As TextBox
    Friend WithEvents lstViewMMSI As ListBox
    Friend WithEvents Label6 As Label
    Friend WithEvents TabPage3 As TabPage
    Friend WithEvents Label8 As Label
    Friend WithEvents lblExamples As Label
    Friend WithEvents dgvFiltro As DataGridView
    Friend WithEvents cInd_Filtro As DataGridViewTextBoxColumn
    Friend WithEvents cFechaUTC_Filtro As DataGridViewTextBoxColumn
    Friend WithEvents cError_Filtro As DataGridViewTextBoxColumn
    Friend WithEvents cCheckSum_Filtro As DataGridViewTextBoxColumn
    Friend WithEvents cMMSI_Filtro As DataGridViewTextBoxColumn
    Friend WithEvents cName_Filtro As DataGridViewTextBoxColumn
    Friend WithEvents cTipo_Filtro As DataGridViewTextBoxColumn
    Friend WithEvents cPartes_Filtro As DataGridViewTextBoxColumn
    Friend WithEvents cDAC_Filtro As DataGridViewTextBoxColumn
    Friend WithEvents cFI_Filtro As DataGridViewTextBoxColumn
    Friend WithEvents cSID_Filtro As DataGridViewTextBoxColumn
    Friend WithEvents cNMEA_Filtro As DataGridViewTextBoxColumn
    Friend WithEvents cComent_Filtro As DataGridViewTextBoxColumn
    Friend WithEvents cStrbit_Filtro As DataGridViewTextBoxColumn
    Friend WithEvents cNMEAinterno_Filtro As DataGridViewTextBoxColumn
    Friend WithEvents chkFiltrarMMSI As CheckBox
    Friend WithEvents lblClock As Label
    Friend WithEvents timerUTC As Timer
    Friend WithEvents Panel1 As Panel
    Friend WithEvents Panel2 As Panel
    Friend WithEvents Panel4 As Panel
    Friend WithEvents Panel5 As Panel
    Friend WithEvents chkMsg6ocean As CheckBox
    Friend WithEvents chkMsg6msm As CheckBox
    Friend WithEvents chkMsg12 As CheckBox
    Friend WithEvents chkMsg8 As CheckBox
    Friend WithEvents Label7 As Label
    Friend WithEvents chkMsg181924 As CheckBox
    Friend WithEvents chkMsg6 As CheckBox
    Friend WithEvents chkMsg21 As CheckBox
    Friend WithEvents chkMsg6srb As CheckBox
    Friend WithEvents chkMsg6svm As CheckBox
    Friend WithEvents Panel3 As Panel
    Friend WithEvents Panel6 As Panel
    Friend WithEvents pnlDivision As Panel
    Friend WithEvents btnAddMMSI_2 As Button
    Friend WithEvents Panel8 As Panel
    Friend WithEvents txtAddMMSI_2 As TextBox
    Friend WithEvents Label9 As Label
    Friend WithEvents picInfoFiltro2 As PictureBox
    Friend WithEvents picInfoFiltro1 As PictureBox
End Class
End Namespace
