' Manages a form's MMSI filter list and its log recording. A typed MMSI, a wildcard pattern or a
' numeric range is checked by ValidarMMSI and added to mFiltroMMSI. Every change, whether an add
' or a delete, is saved with GuardarEnMySettings and then redrawn by ActualizarListaMMSI. As a
' result, the list box rows stay in the same order as the filter entries, and the delete button
' relies on that to map a selected row to a filter index. A REC/STOP checkbox picks and empties a
' log file, and FileRaw then appends lines to it through a writer it opens on first use.
Imports System.IO

Namespace BraviZa
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    'Requerido por el Diseñador de Windows Forms

    Private Function ValidarMMSI(EsRango As Boolean) As Boolean
        ' EsRango picks which text boxes are checked. Colours are reset to black first, so a red
        ' mark left by an earlier failure clears. The first failing test paints its box red and
        ' returns False.
        Try
            If Not EsRango Then
                Dim mmsiTexto As String = txtAddMMSI_1.Text.Trim()
                txtAddMMSI_1.ForeColor = Color.Black
                ' Validar que sea numérico o que contenga '*'
                For Each c As Char In mmsiTexto
                    ' Single mode accepts digits and '*' only. For example, "1234567**" passes and
                    ' "12a" fails.
                    If Not Char.IsDigit(c) AndAlso c <> "*"c Then
                        txtAddMMSI_1.ForeColor = Color.Red
                        Return False
                    End If
                Next
                ' An MMSI has nine digits at most, and an empty box is no MMSI.
                If mmsiTexto = "" OrElse mmsiTexto.Length > 9 Then
                    txtAddMMSI_1.ForeColor = Color.Red
                    Return False
                End If
                mmsiTexto = mmsiTexto.PadLeft(9, "0"c)
                Return True
            Else
                Dim mmsiInicial As String = txtAddMMSI_2.Text.Trim()
                Dim mmsiFinal As String = txtAddMMSI_3.Text.Trim()
                txtAddMMSI_2.ForeColor = Color.Black
                txtAddMMSI_3.ForeColor = Color.Black
                ' Validar que ambos sean numéricos
                For Each c As Char In mmsiInicial
                    ' Range mode accepts digits only, with no '*', and checks no length. Empty
                    ' strings pass these loops, so callers reject blank boxes before calling.
                    If Not Char.IsDigit(c) Then
                        txtAddMMSI_2.ForeColor = Color.Red
                        Return False
                    End If
                Next
                For Each c As Char In mmsiFinal
                    If Not Char.IsDigit(c) Then
                        txtAddMMSI_3.ForeColor = Color.Red
                        Return False
                    End If
                Next
                mmsiInicial = mmsiInicial.PadLeft(9, "0"c)
                mmsiFinal = mmsiFinal.PadLeft(9, "0"c)
                If mmsiInicial <> "" Then
                    Dim numInicial As Long = Long.Parse(mmsiInicial)
                    Dim numFinal As Long = Long.Parse(mmsiFinal)
                    ' Equal bounds are rejected as well as reversed ones. For example, 12300 to
                    ' 12300 fails, while 12300 to 12400 passes, and a failure marks both boxes
                    ' red.
                    If numInicial >= numFinal Then
                        txtAddMMSI_2.ForeColor = Color.Red
                        txtAddMMSI_3.ForeColor = Color.Red
                        Return False
                    End If
                End If
                Return True
            End If
        Catch ex As Exception
            ' Any exception, such as Long.Parse overflowing on a very long digit string, is shown
            ' and turned into False, so the caller adds nothing.
            MsgBox(ex.Message)
            Return False
        End Try
    End Function

    Private Sub BtnBorrarMMSI_Click(sender As Object, e As EventArgs) Handles btnBorrarMMSI.Click
        Try
            ' With no row selected, the click does nothing. Otherwise the row index is used
            ' directly as the filter index.
            If lstViewMMSI.SelectedIndex < 0 Then Exit Sub
            Dim Index As Integer = lstViewMMSI.SelectedIndex
            Dim Item As String = lstViewMMSI.Items(Index).ToString
            If MsgBox("Remove " & Item & "?", MsgBoxStyle.Question Or MsgBoxStyle.YesNo) <> MsgBoxResult.Yes Then Exit Sub
            mFiltroMMSI.EliminarFiltro(Index)
            ' The list is saved on every change, so the settings always hold the current filters.
            mFiltroMMSI.GuardarEnMySettings()
            ActualizarListaMMSI()
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation)
        End Try
    End Sub

    Private Sub btnAddMMSI_1_Click(sender As Object, e As EventArgs) Handles btnAddMMSI_1.Click
        Try
            ' An invalid entry stays in its box, in red, and nothing is added.
            If txtAddMMSI_1.Text.Trim() = "" OrElse Not ValidarMMSI(False) Then Exit Sub
            ' Input is padded to nine characters before it is added, so "123456" becomes
            ' "000123456" and "12**" becomes "0000012**". A '*' anywhere sends the entry to the
            ' wildcard list.
            Dim mmsiTexto As String = txtAddMMSI_1.Text.Trim().PadLeft(9, "0"c)
            If mmsiTexto.Contains("*") Then
                mFiltroMMSI.AñadirComodinMMSI(mmsiTexto)
            Else
                mFiltroMMSI.AñadirMMSI(mmsiTexto)
            End If
            mFiltroMMSI.GuardarEnMySettings()
            ActualizarListaMMSI()
            txtAddMMSI_1.Text = ""
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation)
        End Try
    End Sub

    Private Sub btnAddMMSI_2_Click(sender As Object, e As EventArgs) Handles btnAddMMSI_2.Click
        Try
            ' Both boxes must be filled. The bounds are then passed as Long values, so leading
            ' zeros drop out, and "00012300" arrives as 12300.
            If txtAddMMSI_2.Text.Trim() = "" OrElse txtAddMMSI_3.Text.Trim() = "" OrElse Not ValidarMMSI(True) Then Exit Sub
            mFiltroMMSI.AñadirRangoMMSI(Long.Parse(txtAddMMSI_2.Text.Trim()), Long.Parse(txtAddMMSI_3.Text.Trim()))
            mFiltroMMSI.GuardarEnMySettings()
            ActualizarListaMMSI()
            txtAddMMSI_2.Text = ""
            txtAddMMSI_3.Text = ""
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation)
        End Try
    End Sub

    Private Sub pnlWarning_Click(sender As Object, e As EventArgs) Handles PictureBox1.Click, lblWarning.Click, pnlWarning.Click
        ' lblWarning_TextChanged hides the panel.
        lblWarning.Text = ""
    End Sub

    ''' <summary>
    ''' Returns every number from numeroInicial to numeroFinal inclusive, each padded to nine digits
    ''' and joined with "-". For example, 5 and 7 give "000000005-000000006-000000007", and equal
    ''' bounds give a single item.
    ''' </summary>
    Public Function GenerarRango(ByVal numeroInicial As Integer, ByVal numeroFinal As Integer) As String
        Try
            If numeroInicial > numeroFinal Then
                Throw New ArgumentException("El primer número debe ser menor o igual que el segundo.")
            End If
            Return String.Join("-", Enumerable.Range(numeroInicial, numeroFinal - numeroInicial + 1).Select(Function(n) n.ToString().PadLeft(9, "0"c)))
        Catch ex As Exception
            ' Reversed bounds and any other failure reach the caller.
            Throw
        End Try
    End Function

    Private Sub ActualizarListaMMSI()
        ' EndUpdate sits in Finally, so the list box resumes painting even if ObtenerFiltrosTexto
        ' throws partway through the refill.
        lstViewMMSI.BeginUpdate()
        Try
            lstViewMMSI.Items.Clear()

            For Each txt As String In mFiltroMMSI.ObtenerFiltrosTexto()
                lstViewMMSI.Items.Add(txt)
            Next

        Finally
            lstViewMMSI.EndUpdate()
        End Try
    End Sub

    Private Sub chkFiltrar_CheckedChanged(sender As Object, e As EventArgs) Handles chkFiltrarMMSI.CheckedChanged
        ' The checkbox state is written to settings at once rather than at close.
        My.Settings.chkFiltrarMMSI = chkFiltrarMMSI.Checked
        My.Settings.Save()
    End Sub

    Private Sub picInfoFiltro1_MouseEnter(sender As Object, e As EventArgs) Handles picInfoFiltro1.MouseEnter
        Try
            Dim mmsiExample As String

            mmsiExample = vbNewLine &
                          "  MMSI EXAMPLES:" & vbNewLine &
                          "  1) 123456789 = 123456789" & vbNewLine &
                          "  2) 123456    = 000123456" & vbNewLine &
                          "  3) ****12345 = 000012345 to 999912345" & vbNewLine &
                          "  4) 1234567** = 123456700 to 123456799" & vbNewLine &
                          "  5) 99224**** = 992240000 to 992249999"

            ' The help text is laid over pnlDivision at that panel's position, and any layout
            ' exception is ignored.
            lblExamples.Text = mmsiExample
            lblExamples.Location = New Point(pnlDivision.Left, pnlDivision.Top)
            lblExamples.Size = New Size(pnlDivision.Width, lblExamples.Height)
            lblExamples.BringToFront()
            lblExamples.Visible = True

        Catch ex As Exception

        End Try
    End Sub

    Private Sub picInfoFiltro1_MouseLeave(sender As Object, e As EventArgs) Handles picInfoFiltro1.MouseLeave
        lblExamples.Visible = False
    End Sub

    Private Sub picInfoFiltro2_MouseEnter(sender As Object, e As EventArgs) Handles picInfoFiltro2.MouseEnter
        Try
            Dim mmsiExample As String

            mmsiExample = vbNewLine & vbNewLine &
                          "  MMSI EXAMPLES:" & vbNewLine &
                          "  1) 992241200 to 992241250" & vbNewLine &
                          "  2) 12300 to 12400 = 00012300 to 00012400"

            lblExamples.Text = mmsiExample
            ' This help text is pinned at y = 1 instead of pnlDivision.Top, which shows it higher
            ' than the first one.
            lblExamples.Location = New Point(pnlDivision.Left, 1)
            lblExamples.Size = New Size(pnlDivision.Width, lblExamples.Height)
            lblExamples.BringToFront()
            lblExamples.Visible = True

        Catch ex As Exception

        End Try
    End Sub

    Private Sub picInfoFiltro2_MouseLeave(sender As Object, e As EventArgs) Handles picInfoFiltro2.MouseLeave
        lblExamples.Visible = False
    End Sub

    Private Sub chkAlmacenarLog_CheckedChanged(sender As Object, e As EventArgs) Handles chkAlmacenarLog.CheckedChanged
        Try

            ' Nothing happens while mvarModificandoOpcionesPorCodigo is set.
            If mvarModificandoOpcionesPorCodigo Then Exit Sub

            If chkAlmacenarLog.Checked Then
                ' An empty path comes from a cancel or a dialog error. Unchecking the box then
                ' raises this handler again, and the Else branch resets the path text, the flag
                ' and the caption.
                mvarRutaFileLog = SeleccionarFichero()
                If mvarRutaFileLog <> "" Then
                    ' The chosen file is created or emptied here, so each recording starts blank
                    ' and FileRaw only ever appends.
                    IO.File.WriteAllText(mvarRutaFileLog, String.Empty)
                    txtRutaLog.Text = mvarRutaFileLog
                    mvarGuardarLog = True
                    chkAlmacenarLog.Text = "STOP"
                Else
                    chkAlmacenarLog.Checked = False
                End If
            Else
                txtRutaLog.Text = ""
                mvarGuardarLog = False
                chkAlmacenarLog.Text = "REC"
                Try
                    If Not IsNothing(fDebug) Then
                        ' Closing and clearing fDebug makes FileRaw open a new writer for the next
                        ' recording, which may target a different file.
                        fDebug.Close()
                        fDebug = Nothing
                    End If
                Catch ex As Exception

                End Try
            End If

        Catch ex As Exception
            ' If any step fails, recording stays off.
            mvarGuardarLog = False
            MsgBox(ex.Message)
        End Try
    End Sub

    Public Function SeleccionarFichero() As String
        Try
            Dim fileDialog As New SaveFileDialog()
            ' Returns "" on cancel or on error, and callers treat "" as meaning no file was
            ' chosen.
            fileDialog.InitialDirectory = "c:\"
            fileDialog.Filter = "txt files (*.txt)|*.txt|All files (*.*)|*.*"
            fileDialog.RestoreDirectory = True

            If (fileDialog.ShowDialog() = DialogResult.OK) Then
                Return fileDialog.FileName
            Else
                Return ""
            End If
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
            Return ""
        End Try
    End Function

    Public Sub FileRaw(texto As String)
        Try
            ' FileRaw does nothing unless recording is on. The writer is opened lazily in append
            ' mode with AutoFlush, so each line reaches disk immediately. Errors are swallowed, so
            ' logging never interrupts the caller.
            If Not Me.mvarGuardarLog Then Exit Sub
            If fDebug Is Nothing Then
                fDebug = My.Computer.FileSystem.OpenTextFileWriter(mvarRutaFileLog, True)
                fDebug.AutoFlush = True
            End If
            fDebug.WriteLine(texto)
        Catch ex As Exception

        End Try
    End Sub

    'Component reemplaza a Dispose para limpiar la lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The base Dispose runs in Finally, so it still happens if disposing the components
        ' throws.
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
End Namespace
