Imports Xunit

Namespace BraviZa.Tests

    ''' <summary>
    ''' Standard message decoders (MSG 7, 8 FI 11/31, 12, 18, 19, 21, 24) through Mostrar_Detalles_Trama in
    ''' silent mode: each test builds a full-length bit string field by field with known values.
    ''' </summary>
    Public Class MensajesEstandarTests

        ''' <summary>
        ''' xUnit builds a new instance for each Fact, so this setup runs before every test.
        ''' </summary>
        Public Sub New()
            ' FormatNumber and CStr follow the current culture: fix the decimal point.
            Threading.Thread.CurrentThread.CurrentCulture = Globalization.CultureInfo.InvariantCulture
            ' PrepararFila empties mvarTextoCompletoProcesado, so each test reads only the text of
            ' its own decodes.
            Ayudante.PrepararFila()
        End Sub

        ' Degrees to 1/10000 minute (divide by 10 for 1/1000 minute).
        Private Shared Function Coord(grados As Double) As Long
            ' One degree is 60 minutes of 10000 units each. For example, 36.5 becomes 21900000,
            ' and the decoded minutes part is 30.0000'.
            Return CLng(Math.Round(grados * 600000))
        End Function

        Private Shared Function Decodificar(tipo As Integer, strBit As String, Optional dac As Integer = -1, Optional fi As Integer = -1) As String
            ' Passing False selects silent mode: the decoded fields are appended to
            ' mvarTextoCompletoProcesado instead of opening a window. An empty return means no
            ' error. The sentence is only a placeholder, because the fields are read from strBit.
            Return ModTramaAIS.Mostrar_Detalles_Trama(1, tipo, "!AIVDM,1,1,,A,0,0*00", strBit, False, dac, fi, -1)
        End Function

        Private Shared Function Msg18() As String
            ' The longitude is negative for west and is written in 28-bit two's complement.
            ' 12.57613 degrees is 12 degrees 34.5678 minutes, which is the "34.5678' W" expected
            ' below. SOG 123 and COG 2345 are in tenths, giving 12.3 and 234.5.
            Return Bits(18, 6) & Bits(0, 2) & Bits(224123456, 30) & Bits(0, 8) & Bits(123, 10) & Bits(1, 1) &
                Bits(-Coord(12.57613), 28) & Bits(Coord(36.5), 27) & Bits(2345, 12) & Bits(234, 9) & Bits(30, 6) &
                Bits(0, 2) & Bits(1, 1) & Bits(0, 1) & Bits(1, 1) & Bits(1, 1) & Bits(0, 1) & Bits(0, 1) & Bits(1, 1) & Bits(1, 1) & Bits(393222, 19)
        End Function

        <Fact>
        Public Sub Msg18_DecodificaVelocidadYPosicion()
            Dim b As String = Msg18()
            ' The widths sum to 168: 141 bits up to the two-bit field, eight one-bit flags, then
            ' 19 bits of communication state.
            Assert.Equal(168, b.Length)
            Assert.Equal("", Decodificar(18, b))
            Dim t As String = ModConstantes.mvarTextoCompletoProcesado
            Assert.Contains("User ID (MMSI)  224123456", t)
            Assert.Contains("Speed over ground (SOG)  12.3", t)
            Assert.Contains("34.5678' W", t)
            Assert.Contains("30.0000' N", t)
            Assert.Contains("Course over ground (COG)  234.5", t)
            Assert.Contains("Communication state  393222", t)
        End Sub

        <Fact>
        Public Sub Msg18_TramaCorta_DevuelveElError()
            ' Cutting the frame to 100 bits must make the decoder return an error text instead of
            ' an empty string.
            Dim r As String = Decodificar(18, Msg18().Substring(0, 100))
            Assert.False(String.IsNullOrEmpty(r))
        End Sub

        <Fact>
        Public Sub Msg19_Y_Msg24_DecodificanNombreYDatosEstaticos()
            ' Texto6 pads the name with "@" to 20 six-bit characters (120 bits). The longitude 5.5
            ' W gives "30.0000' W".
            Dim b19 As String = Bits(19, 6) & Bits(0, 2) & Bits(224000019, 30) & Bits(0, 8) & Bits(55, 10) & Bits(0, 1) &
                Bits(-Coord(5.5), 28) & Bits(Coord(43.25), 27) & Bits(900, 12) & Bits(90, 9) & Bits(12, 6) & Bits(0, 4) &
                Texto6("SEA BREEZE", 20) & Bits(37, 8) & Bits(10, 9) & Bits(5, 9) & Bits(2, 6) & Bits(3, 6) & Bits(1, 4) & Bits(0, 1) & Bits(1, 1) & Bits(0, 1) & Bits(0, 4)
            ' Part number 0 is part A, which carries only the name: 40 header bits plus 120 name
            ' bits make 160.
            Dim b24A As String = Bits(24, 6) & Bits(0, 2) & Bits(224000024, 30) & Bits(0, 2) & Texto6("NORTH STAR", 20)
            ' Part number 1 is part B: ship type, a three-character field with 24 more bits, the
            ' seven-character call sign, then four dimensions starting with 20 to the bow.
            Dim b24B As String = Bits(24, 6) & Bits(0, 2) & Bits(224000024, 30) & Bits(1, 2) & Bits(70, 8) & Texto6("ABC", 3) & Bits(5, 4) &
                Bits(123456, 20) & Texto6("EAB1234", 7) & Bits(20, 9) & Bits(30, 9) & Bits(4, 6) & Bits(5, 6) & Bits(0, 6)
            Assert.Equal(312, b19.Length) : Assert.Equal(160, b24A.Length) : Assert.Equal(168, b24B.Length)

            Assert.Equal("", Decodificar(19, b19))
            Assert.Equal("", Decodificar(24, b24A))
            Assert.Equal("", Decodificar(24, b24B))
            ' The three decodes accumulate in one text, so the part A name and the part B data are
            ' both searched there.
            Dim t As String = ModConstantes.mvarTextoCompletoProcesado
            Assert.Contains("Name  SEA BREEZE", t)
            Assert.Contains("Type of ship and cargo  37  " & ModConstantes.mvarTypeOfShips(37), t)
            Assert.Contains("30.0000' W", t)
            Assert.Contains("Type of electronic position fixing device  1  GPS", t)
            Assert.Contains("Name  NORTH STAR", t)
            Assert.Contains("Call sign  EAB1234", t)
            Assert.Contains("Dimension A (to bow)  20", t)
        End Sub

        ' The time stamp is 60 (not available): the off-position bit is still in the frame.
        <Fact>
        Public Sub Msg21_DecodificaNombreTipoYEstado()
            ' The aid type is 19, the name fills 20 characters, and the extension adds 10
            ' characters (60 bits), for 332 in all. Longitude 3.75 W is 3 degrees 45 minutes,
            ' matching "45.0000' W".
            Dim b As String = Bits(21, 6) & Bits(0, 2) & Bits(992240001, 30) & Bits(19, 5) & Texto6("PORT ENTRANCE BUOY 1", 20) & Bits(1, 1) &
                Bits(-Coord(3.75), 28) & Bits(Coord(36.5), 27) & Bits(1, 9) & Bits(2, 9) & Bits(3, 6) & Bits(4, 6) & Bits(7, 4) & Bits(60, 6) & Bits(0, 1) &
                Bits(7, 3) & Bits(2, 2) & Bits(1, 2) & Bits(0, 1) & Bits(0, 1) & Bits(1, 1) & Bits(0, 1) & Bits(0, 1) & Texto6("NORTH SIDE", 10)
            Assert.Equal(332, b.Length)
            Assert.Equal("", Decodificar(21, b))
            Dim t As String = ModConstantes.mvarTextoCompletoProcesado
            Assert.Contains("Name of aids-to-navigation  PORT ENTRANCE BUOY 1", t)
            Assert.Contains("Type of aids-to-navigation  19  " & ModConstantes.mvarNavaidTypes(19), t)
            Assert.Contains("45.0000' W", t)
            Assert.Contains("RACON operational", t)
            Assert.Contains("Virtual AtoN flag  1", t)
            Assert.Contains("Name extension  NORTH SIDE", t)
        End Sub

        ' Type 8 DAC 1: FI 31 (360 bits) or FI 11 (352 bits), with the same observed values.
        Private Shared Function Msg8(fi As Integer) As String
            ' DAC 1 with FI 31 or 11. Integer division by 10 turns 1/10000 minute into the 1/1000
            ' minute these positions use. For example, -Coord(3.5) = -2100000 becomes -210000,
            ' shown as "30.0000' W".
            Dim b As String = Bits(8, 6) & Bits(0, 2) & Bits(2241234, 30) & Bits(0, 2) & Bits(1, 10) & Bits(fi, 6)
            If fi = 31 Then
                ' FI 31 puts the 25-bit longitude first, followed by an extra one-bit field. FI 11
                ' has latitude first and no such bit.
                b &= Bits(-Coord(3.5) \ 10, 25) & Bits(Coord(36.25) \ 10, 24) & Bits(1, 1)
            Else
                b &= Bits(Coord(36.25) \ 10, 24) & Bits(-Coord(3.5) \ 10, 25)
            End If
            b &= Bits(15, 5) & Bits(12, 5) & Bits(30, 6) & Bits(12, 7) & Bits(20, 7) & Bits(270, 9) & Bits(280, 9) &
                Bits(-125, 11) & Bits(80, 7) & Bits(-35, 10) & Bits(214, 9) & Bits(1, 2)
            b &= If(fi = 31, Bits(0, 1) & Bits(85, 7) & Bits(1350, 12), Bits(85, 8) & Bits(135, 9))
            b &= Bits(0, 2) & Bits(12, 8) & Bits(180, 9) & Bits(13, 8) & Bits(181, 9) & Bits(5, 5) & Bits(14, 8) & Bits(182, 9) & Bits(6, 5) &
                Bits(25, 8) & Bits(7, 6) & Bits(200, 9) & Bits(15, 8) & Bits(9, 6) & Bits(210, 9) & Bits(4, 4) & Bits(185, 10) &
                Bits(1, 3) & Bits(345, 9) & Bits(0, 2) & Bits(0, If(fi = 31, 10, 6))
            Return b
        End Function

        <Fact>
        Public Sub Msg8_FI31_Y_FI11_DecodificanDatosMeteorologicos()
            Assert.Equal(360, Msg8(31).Length)
            Assert.Equal("", Decodificar(8, Msg8(31), 1, 31))
            Dim t As String = ModConstantes.mvarTextoCompletoProcesado
            Assert.Contains("Air temperature  -12.5", t)
            Assert.Contains("30.0000' W", t)
            Assert.Contains("15.0000' N", t)
            Assert.Contains("(1013 hPa)", t)
            Assert.Contains("Water level  1350   (3.50 m)", t)
            Assert.Contains("Salinity  34.5", t)

            ' The text is cleared so the FI 11 assertions cannot be satisfied by text left over
            ' from FI 31.
            ModConstantes.mvarTextoCompletoProcesado = ""
            Assert.Equal(352, Msg8(11).Length)
            Assert.Equal("", Decodificar(8, Msg8(11), 1, 11))
            t = ModConstantes.mvarTextoCompletoProcesado
            Assert.Contains("Air temperature  -12.5", t)
            Assert.Contains("Water level (including tide)  3.50", t)
            Assert.Contains("Water temperature  18.5", t)
            Assert.Contains("Ice  0", t)
        End Sub

        <Fact>
        Public Sub Msg7_Y_Msg12_DecodificanDestinosYTexto()
            ' Four destinations, each a 30-bit MMSI followed by its 2-bit sequence number 0 to 3:
            ' 40 + 4 × 32 = 168. Each destination is expected to be shown padded to nine digits.
            Dim b7 As String = Bits(7, 6) & Bits(0, 2) & Bits(224000007, 30) & Bits(0, 2) & Bits(1111, 30) & Bits(1, 2) &
                Bits(2222, 30) & Bits(2, 2) & Bits(3333, 30) & Bits(3, 2) & Bits(4444, 30) & Bits(0, 2)
            ' The message text is 11 six-bit characters, so "HELLO WORLD" needs no "@" padding.
            Dim b12 As String = Bits(12, 6) & Bits(0, 2) & Bits(224000012, 30) & Bits(1, 2) & Bits(224000099, 30) & Bits(0, 1) & Bits(0, 1) &
                Texto6("HELLO WORLD", 11)
            Assert.Equal(168, b7.Length)
            Assert.Equal("", Decodificar(7, b7))
            Assert.Equal("", Decodificar(12, b12))
            Dim t As String = ModConstantes.mvarTextoCompletoProcesado
            Assert.Contains("Destination ID 1  000001111", t)
            Assert.Contains("Destination ID 4  000004444", t)
            Assert.Contains("Sequence number for ID 3  3", t)
            Assert.Contains("Destination ID (MMSI)  224000099", t)
            Assert.Contains("Safety related text  HELLO WORLD", t)
        End Sub

    End Class

End Namespace
