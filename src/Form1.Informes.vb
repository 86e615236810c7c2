Namespace BraviZa
Partial Public Class Form1

#Region "Exportación de la grilla a un informe de texto"

    ''' <summary>
    ''' Writes the decoded table of every row of grid to mvarRutaFileExport, which is emptied first
    ''' (BtnExportar_Click has already asked before overwriting). Each row's text is the one that
    ''' Mostrar_Detalles_Trama builds in its silent mode in mvarTextoCompletoProcesado. The cells
    ''' are read by the COL_ positions, because the INPUT and OUTPUT grids name their columns
    ''' differently. While it runs, btnExportar reads "STOP": a click sets mvarStopExport and the
    ''' loop ends. Returns "True" when every row was written and "False" when stopped; the caller
    ''' converts the text to Boolean.
    ''' </summary>
    Public Function Recopilar_Informacion_Salida(ByVal grid As DataGridView) As String
        Dim vCompleto As Boolean = True
        Try
            ' A writer left open by an earlier export would keep appending to its own file.
            Cerrar_FicheroExport()
            IO.File.WriteAllText(mvarRutaFileExport, String.Empty)

            btnExportar.Text = "STOP"
            btnBorrar.Enabled = False
            lblBarraProgreso1.Width = 0
            lblInfoNumExport.Text = ""
            lblInfoNumExport.Visible = True
            pnlProgresoExport.Visible = True

            Dim vTotal As Integer = grid.Rows.Count
            Dim vFila As DataGridViewRow

            For i As Integer = 0 To vTotal - 1
                If mvarStopExport Then
                    vCompleto = False
                    Exit For
                End If
                ' The grid is not locked while DoEvents runs.
                If i >= grid.Rows.Count Then Exit For

                vFila = grid.Rows(i)
                If vFila.IsNewRow Then Continue For

                mvarTextoCompletoProcesado = ""
                Mostrar_Detalles_Trama(Valor_Entero_Celda(vFila, COL_IND),
                                       Valor_Entero_Celda(vFila, COL_TIPO),
                                       CStr(vFila.Cells(COL_NMEAINTERNO).Value),
                                       CStr(vFila.Cells(COL_STRBIT).Value),
                                       False,
                                       Valor_Entero_Celda(vFila, COL_DAC),
                                       Valor_Entero_Celda(vFila, COL_FI),
                                       Valor_Entero_Celda(vFila, COL_SID))
                FileExport(mvarTextoCompletoProcesado)
                mvarTextoCompletoProcesado = ""

                lblBarraProgreso1.Width = CInt(lblBarraProgreso2.Width * (i + 1) / vTotal)
                lblInfoNumExport.Text = (i + 1) & " / " & vTotal
                My.Application.DoEvents()
            Next

            ' A click on STOP during the last row's DoEvents also counts as stopped.
            If mvarStopExport Then
                vCompleto = False
            End If

        Finally
            ' Errors go on to BtnExportar_Click, which reports them.
            Cerrar_FicheroExport()
        End Try

        Return If(vCompleto, "True", "False")
    End Function

    ''' <summary>
    ''' DAC, FI and SID cells have no value for the types that lack them; they count as 0, as CInt
    ''' makes of an empty cell.
    ''' </summary>
    Private Function Valor_Entero_Celda(ByVal vFila As DataGridViewRow, ByVal nColumna As Integer) As Integer
        Dim vValor As Object = vFila.Cells(nColumna).Value
        If IsNothing(vValor) OrElse IsDBNull(vValor) OrElse Not IsNumeric(vValor) Then
            Return 0
        End If
        Return CInt(vValor)
    End Function

    ''' <summary>
    ''' FileExport opens fExport once and reuses it, so it is closed and set to Nothing here and the
    ''' next export opens its own file.
    ''' </summary>
    Private Sub Cerrar_FicheroExport()
        Try
            If Not IsNothing(fExport) Then
                fExport.Close()
            End If
        Catch ex As Exception
        End Try
        fExport = Nothing
    End Sub

#End Region

#Region "Actualizaciones"

    ''' <summary>
    ''' The manual update check: BuscarActualizaciones tells the user when the program is up to date
    ''' or the server cannot be reached, and otherwise writes the change log into frmDownload, which
    ''' is shown.
    ''' </summary>
    Private Sub btnInfo_Click(sender As Object, e As EventArgs) Handles btnInfo.Click
        Try
            ' The default instance keeps the log of an earlier check.
            frmDownload.RichTextBox1.Clear()

            Dim ResultadoActualizarApp As String = BuscarActualizaciones(My.Settings.URLActualizaciones & "dais.log", CTE_VERSION, False)

            If ResultadoActualizarApp <> "VERSION_ACTUALIZADA_OK" AndAlso ResultadoActualizarApp <> "ERROR_CHANGELOG" Then
                frmDownload.ShowDialog()
            End If
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        End Try
    End Sub

#End Region

End Class
End Namespace
