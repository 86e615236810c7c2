Imports System.Net
Imports System.Net.Sockets

Namespace BraviZa.Tests
''' <summary>
''' Pestaña FILTERS (MMSI sueltos, patrones y rangos), las reglas de clsFiltroMMSI y el reloj SNTP.
''' </summary>
Public Class FiltrosTests

    <Fact>
    Public Sub AnadeMMSIPatronYRangoDesdeLosBotones()
        ' CadenaMMSI is emptied first, so the list afterwards holds only what the buttons add.
        My.Settings.ActualizacionAuto = False
        My.Settings.CadenaMMSI = ""
        Using Ventana As New Form1
            Ventana.Show()
            Ventana.TabControl1.SelectedIndex = 2
            ' The entries are a six-digit MMSI, a pattern with wildcards and an invalid entry. The
            ' invalid one is expected to stay in the box, shown in red.
            For Each Entrada In {"123456", "1234567**", "12a"}
                Ventana.txtAddMMSI_1.Text = Entrada
                Ventana.btnAddMMSI_1.PerformClick()
            Next
            Assert.Equal("12a", Ventana.txtAddMMSI_1.Text)
            Assert.Equal(Color.Red, Ventana.txtAddMMSI_1.ForeColor)
            Ventana.txtAddMMSI_2.Text = "992241200"
            Ventana.txtAddMMSI_3.Text = "992241250"
            Ventana.btnAddMMSI_2.PerformClick()
            ' The expected listing puts ranges first, then patterns, then single MMSIs padded to
            ' nine digits: "123456" becomes "000123456".
            Assert.Equal({"992241200 - 992241250", "1234567**", "000123456"}, Ventana.lstViewMMSI.Items.Cast(Of String)().ToArray())
            Ventana.Close()
        End Using

        ' A new filter loaded from My.Settings proves the buttons saved what they listed.
        Dim Filtro As New clsFiltroMMSI
        Filtro.CargarDesdeMySettings()
        ' 123456789 matches the pattern 1234567**, and 992241225 lies inside the range.
        For Each Pasa In {"000123456", "123456789", "992241225"}
            Assert.True(Filtro.CumpleFiltroMMSI(Pasa), Pasa)
        Next
        ' 992241251 is one above the range. The unpadded "123456" does not equal "000123456", and
        ' eight digits cannot match the nine-character pattern.
        For Each NoPasa In {"992241251", "123456", "12345678"}
            Assert.False(Filtro.CumpleFiltroMMSI(NoPasa), NoPasa)
        Next
        My.Settings.CadenaMMSI = ""
    End Sub

    <Fact>
    Public Sub EliminarFiltroRecorreRangosPatronesYSueltos()
        Dim Filtro As New clsFiltroMMSI
        ' The bounds are given high first, yet the text shows them low to high and padded.
        Filtro.AñadirRangoMMSI(300, 200)
        Filtro.AñadirComodinMMSI("11111111*")
        Filtro.AñadirMMSI("000000001")
        Filtro.AñadirMMSI("000000002")
        Assert.Equal("000000200 - 000000300", Filtro.ObtenerFiltrosTexto()(0))
        ' The index follows the listing order (range, pattern, singles), so 2 removes "000000001".
        Filtro.EliminarFiltro(2)
        Assert.Equal({"000000200 - 000000300", "11111111*", "000000002"}, Filtro.ObtenerFiltrosTexto().ToArray())
        Filtro.EliminarFiltro(1)
        Filtro.EliminarFiltro(0)
        ' Index 5 is past the single remaining entry, so the list is expected unchanged and no
        ' exception is expected.
        Filtro.EliminarFiltro(5)
        Assert.Equal({"000000002"}, Filtro.ObtenerFiltrosTexto().ToArray())
        Assert.False(New clsFiltroMMSI().CumpleFiltroMMSI("000000002"))
    End Sub

    <Fact>
    Public Sub RelojSNTPLeeLaHoraDelServidorOLaLocal()
        Dim Hora As New Date(2030, 1, 2, 3, 4, 5, DateTimeKind.Utc)
        Using Servidor As New UdpClient(New IPEndPoint(IPAddress.Loopback, 0))
            Dim Puerto As Integer = CType(Servidor.Client.LocalEndPoint, IPEndPoint).Port
            Dim Responder = Threading.Tasks.Task.Run(
                Sub()
                    Dim Cliente As New IPEndPoint(IPAddress.Any, 0)
                    Dim Peticion() As Byte = Servidor.Receive(Cliente)
                    ' The 48-byte reply carries the whole seconds since 1900 big-endian at offset
                    ' 40, the NTP transmit timestamp. Reverse is needed because BitConverter gives
                    ' little-endian bytes on common hardware.
                    Dim Respuesta(47) As Byte
                    Dim Segundos As UInteger = CUInt((Hora - New Date(1900, 1, 1)).TotalSeconds)
                    Dim Bytes() As Byte = BitConverter.GetBytes(Segundos)
                    Array.Reverse(Bytes)
                    ' The time is written only when the request has the 48-byte NTP size.
                    If Peticion.Length = 48 Then Array.Copy(Bytes, 0, Respuesta, 40, 4)
                    Servidor.Send(Respuesta, 48, Cliente)
                End Sub)
            Dim Ventana As Form1 = Ayudante.Formulario()
            Assert.Equal(Hora, Ventana.ConsultarHoraSNTP("127.0.0.1", Puerto))
            ' The responder answers once only. After it finishes, the second query with a 300 ms
            ' timeout gets no reply and is expected to fall back to the local UTC time.
            Responder.Wait(2000)
            Dim Local As Date = Ventana.ConsultarHoraSNTP("127.0.0.1", Puerto, 300)
            Assert.InRange((Now.ToUniversalTime - Local).TotalSeconds, 0, 5)
        End Using
    End Sub

End Class
End Namespace
