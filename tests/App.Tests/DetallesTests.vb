Imports System.Net
Imports System.Reflection

Namespace BraviZa.Tests

''' <summary>
''' The details window and the export of a table.
''' </summary>
Public Class DetallesTests

    ' Un mensaje 18 con MMSI 227006760 y SOG 12,3 nudos, el resto a cero; un mensaje 8 FI 11 con el
    ' viento medio a 127 (no disponible). Los anchos salen de las tablas de ModConstantes.
    Private Function Bits18() As String
        Return Construir(POS_MSG_18, New Dictionary(Of Integer, Long) From {{0, 18}, {2, 227006760}, {4, 123}})
    End Function

    Private Function Bits8() As String
        Return Construir(POS_MSG_08_11, New Dictionary(Of Integer, Long) From {{0, 8}, {2, 227006761}, {4, 1}, {5, 11}, {11, 127}})
    End Function

    Private Function Construir(Anchos() As String, Valores As Dictionary(Of Integer, Long)) As String
        Dim Texto As String = ""
        For i As Integer = 0 To Anchos.Length - 1
            Texto &= Ayudante.Bits(If(Valores.ContainsKey(i), Valores(i), 0), CInt(Anchos(i)))
        Next
        Return Texto
    End Function

    Private Function Ventanas() As List(Of frmInfoTrama)
        Return Application.OpenForms.OfType(Of frmInfoTrama)().ToList()
    End Function

    Private Function Filas(f As frmInfoTrama) As List(Of DataGridViewRow)
        Return f.dgvInfoTrama.Rows.Cast(Of DataGridViewRow)().Where(Function(r) r.Visible).ToList()
    End Function

    <Fact>
    Public Sub Ventana_De_Detalles_Muestra_Los_Campos_Y_Oculta_Los_No_Disponibles()
        Ayudante.PrepararFila()
        Try
            Mostrar_Detalles_Trama(1, 18, Sentencias(Bits18)(0), Bits18, True)
            Application.DoEvents()
            Assert.Single(Ventanas())
            Dim f As frmInfoTrama = Ventanas()(0)
            Assert.Equal(1, f.mvarIdVentana)
            Assert.Equal(150, f.dgvInfoTrama.Columns(1).Width)
            Assert.Contains(Filas(f), Function(r) CStr(r.Cells(1).Value) = "227006760")
            Assert.Contains(Filas(f), Function(r) CStr(r.Cells(1).Value) = (12.3).ToString())

            ' Same row again: the window is reused, not a second one opened.
            Mostrar_Detalles_Trama(1, 18, Sentencias(Bits18)(0), Bits18, True)
            Application.DoEvents()
            Assert.Single(Ventanas())

            ' Message 8: the wind speed at 127 has no row, the gust at 0 keeps its row.
            Mostrar_Detalles_Trama(1, 8, Sentencias(Bits8)(0), Bits8, True, 1, 11)
            Application.DoEvents()
            f = Ventanas().Single()
            Assert.Equal("MESSAGE 8", f.lblTitulo.Text)
            Assert.DoesNotContain(Filas(f), Function(r) ("" & r.Cells(2).Value).StartsWith("kts, 126"))
            Assert.Contains(Filas(f), Function(r) ("" & r.Cells(2).Value).StartsWith("kt(s), 126"))
        Finally
            For Each v In Ventanas() : v.Close() : Next
        End Try
    End Sub

    <Fact>
    Public Sub Exportar_Dos_Filas_Escribe_Ambas_Tablas()
        Ayudante.PrepararFila()
        Dim Ventana As Form1 = Ayudante.Formulario()
        Dim Fichero As String = IO.Path.GetTempFileName()
        IO.File.WriteAllText(Fichero, "old content")
        Ventana.dgvResumen.Rows.Clear()
        ' 15 cells in COL_ order; message 18 has no DAC, FI or SID.
        Ventana.dgvResumen.Rows.Add(1, "2026-12-15 10:00:00", "", "OK", "227006760", "", 18, 1, Nothing, Nothing, Nothing, Sentencias(Bits18)(0), "MSG 18", Bits18, Sentencias(Bits18)(0))
        Ventana.dgvResumen.Rows.Add(2, "2026-12-15 10:00:01", "", "OK", "227006761", "", 8, 1, 1, 11, Nothing, Sentencias(Bits8)(0), "MSG 8", Bits8, Sentencias(Bits8)(0))
        Dim Campo = Function(n As String) GetType(Form1).GetField(n, BindingFlags.NonPublic Or BindingFlags.Instance)
        Campo("mvarRutaFileExport").SetValue(Ventana, Fichero)
        Campo("mvarStopExport").SetValue(Ventana, False)

        Assert.Equal("True", Ventana.Recopilar_Informacion_Salida(Ventana.dgvResumen))
        Assert.Null(Ventana.fExport)
        Dim Texto As String = IO.File.ReadAllText(Fichero)
        Assert.DoesNotContain("old content", Texto)
        Assert.Contains("227006760", Texto)
        Assert.Contains("227006761", Texto)
        Assert.Contains("2 / 2", Ventana.lblInfoNumExport.Text)

        ' STOP before the first row: nothing written, "False".
        Campo("mvarStopExport").SetValue(Ventana, True)
        Assert.Equal("False", Ventana.Recopilar_Informacion_Salida(Ventana.dgvResumen))
        Assert.Equal("", IO.File.ReadAllText(Fichero))
        Campo("mvarStopExport").SetValue(Ventana, False)
        ' BtnExportar_Click, the export's caller, turns CLEAR back on.
        Ventana.btnBorrar.Enabled = True
        IO.File.Delete(Fichero)
    End Sub

End Class

End Namespace
