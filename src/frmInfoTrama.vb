Namespace BraviZa
''' <summary>
''' Details window of one frame. Abrir_Ventana_Detalles (ModTramaAIS.vb) sets the fields below and
''' then either calls Show on a new window, which fills itself in Load, or calls
''' Actualizar_Informacion_Formulario on the window it reuses. Detectar_Ventana_Abierta (Form1.FicheroTCP.vb)
''' and Devolver_Ventana_Abierta find these windows by the Name "frmInfoTrama".
''' </summary>
Public Class frmInfoTrama

    ''' <summary>
    ''' cInd of the frame shown, so a second double-click on the same row brings this window forward.
    ''' </summary>
    Public mvarIdVentana As Integer = 0

    ''' <summary>
    ''' Field names, values and descriptions, one entry per row. Column 2 and column 3 may be longer
    ''' than column 1 (Procesar_Trama_NMEA sizes them so); only as many rows as column 1 has are shown.
    ''' </summary>
    Public mvarCol1() As String
    Public mvarCol2() As String
    Public mvarCol3() As String

    ''' <summary>
    ''' One flag per field of the AIS message, starting at the message's first field (the row after
    ''' "AIS message"). False marks a field at its "not available" value, which is not shown. Rows
    ''' without a flag (the sentence header rows, and rows past the end of the array) are shown.
    ''' Incluir_Nombre already inserts a flag for the "Name" row, so the flags stay level with the
    ''' rows.
    ''' </summary>
    Public mvarResaltado() As Boolean

    ''' <summary>
    ''' True when Incluir_Nombre inserted a "Name" row and shifted mvarResaltado with it.
    ''' </summary>
    Public mvarExisteNombre As Boolean = False

    Public Sub New()
        InitializeComponent()
    End Sub

    Private Sub frmInfoTrama_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            Actualizar_Informacion_Formulario()
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        End Try
    End Sub

    Private Sub frmInfoTrama_Shown(sender As Object, e As EventArgs) Handles MyBase.Shown
        Try
            dgvInfoTrama.ClearSelection()
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Refills the grid from mvarCol1, mvarCol2 and mvarCol3, leaving out the fields whose flag in
    ''' mvarResaltado is False.
    ''' </summary>
    Public Sub Actualizar_Informacion_Formulario()
        Try
            dgvInfoTrama.Rows.Clear()
            If IsNothing(mvarCol1) Then Exit Sub

            Dim PosPrimerCampo As Integer = Posicion_Primer_Campo()
            Dim nFila As Integer = 0

            For i As Integer = 0 To mvarCol1.Length - 1
                If Not Mostrar_Fila(i, PosPrimerCampo) Then Continue For

                nFila = dgvInfoTrama.Rows.Add(mvarCol1(i), Valor_Columna(mvarCol2, i), Valor_Columna(mvarCol3, i))
                If i = PosPrimerCampo - 1 Then
                    ' The "AIS message" row separates the sentence rows from the message's fields.
                    dgvInfoTrama.Rows(nFila).DefaultCellStyle.Font = New Font(dgvInfoTrama.Font, FontStyle.Bold)
                End If
            Next

            dgvInfoTrama.ClearSelection()
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>
    ''' Index in mvarCol1 of the AIS message's first field: the row after "AIS message". Without that
    ''' row it is where Procesar_Trama_NMEA puts it: after the TEXTOS_NMEA_SENTENCE.Length - 1 header
    ''' rows left once it drops entry 0, and the "AIS message" row.
    ''' </summary>
    Private Function Posicion_Primer_Campo() As Integer
        Try
            Dim PosMensaje As Integer = Array.IndexOf(mvarCol1, "AIS message")
            If PosMensaje >= 0 Then
                Return PosMensaje + 1
            End If
            Return ModConstantes.TEXTOS_NMEA_SENTENCE.Length
        Catch ex As Exception
            Return 0
        End Try
    End Function

    Private Function Mostrar_Fila(ByVal nFila As Integer, ByVal PosPrimerCampo As Integer) As Boolean
        Dim nCampo As Integer = nFila - PosPrimerCampo
        If IsNothing(mvarResaltado) OrElse nCampo < 0 OrElse nCampo >= mvarResaltado.Length Then
            Return True
        End If
        Return mvarResaltado(nCampo)
    End Function

    Private Function Valor_Columna(ByVal vColumna() As String, ByVal nFila As Integer) As String
        If IsNothing(vColumna) OrElse nFila >= vColumna.Length Then
            Return ""
        End If
        Return vColumna(nFila)
    End Function

    Private Sub btnCerrar_Click(sender As Object, e As EventArgs) Handles btnCerrar.Click
        Try
            Me.Close()
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        End Try
    End Sub

End Class
End Namespace
