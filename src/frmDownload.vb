Namespace BraviZa
''' <summary>
''' Offers the new version that BuscarActualizaciones (modUpdateApps.vb) found. That function writes
''' VERSION_NUEVA and, in its manual mode only, the change log into RichTextBox1, both through the
''' default instance frmDownload, which Comprobar_Actualizaciones and btnInfo_Click then show.
''' </summary>
Public Class frmDownload

    ''' <summary>
    ''' The version listed on the update server that is newer than CTE_VERSION.
    ''' </summary>
    Public VERSION_NUEVA As String = ""

    Public Sub New()
        InitializeComponent()
    End Sub

    Private Sub frmDownload_Shown(sender As Object, e As EventArgs) Handles MyBase.Shown
        Try
            Mostrar_Version_Nueva()
            ' The automatic check at start returns before it writes the change log, so the box
            ' would stay empty.
            If RichTextBox1.TextLength = 0 Then
                RichTextBox1.AppendText(vbNewLine & "  Version " & VERSION_NUEVA & " is available for download." & vbNewLine)
            End If
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        End Try
    End Sub

    Private Sub Mostrar_Version_Nueva()
        lblVersionNueva.Text = "New version: " & VERSION_NUEVA & "    (installed: " & CTE_VERSION & ")"
    End Sub

    ''' <summary>
    ''' Asks the server again, in automatic mode, for the new version's file name, then downloads it
    ''' from URLActualizaciones to the place the user picks.
    ''' </summary>
    Private Sub btnDescargar_Click(sender As Object, e As EventArgs) Handles btnDescargar.Click
        Try
            Dim vFichero As String = BuscarActualizaciones(My.Settings.URLActualizaciones & "dais.log", CTE_VERSION, True)

            If vFichero = "" OrElse vFichero = "VERSION_ACTUALIZADA_OK" OrElse vFichero = "ERROR_CHANGELOG" Then
                MsgBox("The new version could not be found on the update server. Please check your connection and try again.", MsgBoxStyle.Information)
                Exit Sub
            End If

            SaveFileDialog1.FileName = IO.Path.GetFileName(vFichero)
            SaveFileDialog1.OverwritePrompt = True
            SaveFileDialog1.Filter = "All Files (*.*)|*.*"

            If SaveFileDialog1.ShowDialog(Me) <> DialogResult.OK Then
                Exit Sub
            End If

            Dim vDestino As String = SaveFileDialog1.FileName
            btnDescargar.Enabled = False
            Cursor = Cursors.WaitCursor

            ' The dialog has already asked before overwriting, so the download may replace the file.
            If DescargarFicheroWeb(My.Settings.URLActualizaciones & vFichero, vDestino, True) Then
                Cursor = Cursors.Default
                MsgBox("File downloaded successfully." & vbCrLf & vbCrLf & "Path: " & vDestino, MsgBoxStyle.Information)
            End If

            Cursor = Cursors.Default
            btnDescargar.Enabled = True
        Catch ex As Exception
            Cursor = Cursors.Default
            btnDescargar.Enabled = True
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        End Try
    End Sub

    Private Sub btnCerrar_Click(sender As Object, e As EventArgs) Handles btnCerrar.Click
        Try
            Me.Close()
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        End Try
    End Sub

End Class
End Namespace
