Imports System.Globalization
Imports System.Text
Imports System.Threading
Imports Xunit

Namespace BraviZa.Tests

    ''' <summary>
    ''' Type-6 decoders other than the TELSAREX/MsM FI 50 family: FI 60 OCEAN (SID 1 and SID 255),
    ''' GLA (DAC 235/250 FI 10), SRB (DAC 990 FI 22) with DAC 11 / FI 11, and SVM (DAC 1 FI 51).
    ''' Each test builds a full-length bit string field by field and reads the silent-mode text.
    ''' </summary>
    Public Class MensajesTipo6Tests

        ' Eight-bit ASCII text.
        Private Shared Function OchoBits(texto As String) As String
            Dim sb As New StringBuilder()
            For Each c As Char In texto
                sb.Append(Bits(AscW(c), 8))
            Next
            Return sb.ToString()
        End Function

        ''' <summary>
        ''' Resets the row state, fixes the culture, then calls Mostrar_Detalles_Trama in silent
        ''' mode (False) with the given DAC, FI and SID. Silent mode returns an empty string, which
        ''' is asserted. The decoded text is then read from the shared mvarTextoCompletoProcesado,
        ''' so each call must read it before the next call overwrites it. Layouts without a SID pass
        ''' -1.
        ''' </summary>
        Private Shared Function Decodificar(trama As String, dac As Integer, fi As Integer, sid As Integer) As String
            Ayudante.PrepararFila()
            ' The culture is set before decoding because assertions such as "12.00", "12.5" and
            ' "123.4" expect a decimal point. A culture with a decimal comma would make them fail.
            Thread.CurrentThread.CurrentCulture = New CultureInfo("en-US")
            ' Every call passes the same fixed sentence text. The fields asserted afterwards come
            ' from the trama bit string.
            Dim resultado As String = Mostrar_Detalles_Trama(1, 6, "!AIVDM,1,1,,A,0,0*00", trama, False, dac, fi, sid)
            Assert.Equal("", resultado)
            Return mvarTextoCompletoProcesado
        End Function

        <Fact>
        Public Sub Fi60_Ocean_Sid1_y_Sid255()
            ' SID 1: nine data bytes: frame id 7, station 258, packet 772, date 2412151030 (168 bits).
            Dim sid1 As String = Cabecera6(224600001, 1, 60) & Bits(1, 8) &
                                 Bits(7, 8) & Bits(258, 16) & Bits(772, 16) & Bits(2412151030L, 32)
            ' The 88-bit type-6 header plus 8 + 8 + 16 + 16 + 32 data bits gives 168.
            Assert.Equal(168, sid1.Length)
            Dim texto As String = Decodificar(sid1, 1, 60, 1)
            Assert.Contains("224600001", texto)
            Assert.Contains("Service identifier (SID)  1", texto)
            Assert.Contains("IdTrama=7", texto)
            Assert.Contains("Id_Estación=258", texto)
            Assert.Contains("nPaq=772", texto)
            ' The decimal digits of the 32-bit value 2412151030 are regrouped two by two into the
            ' asserted Fecha text.
            Assert.Contains("Fecha=24/12/15 10:30", texto)

            ' SID 255: nPart byte 0x31 (part 1 of 3), packet id 4660, then the bytes "AB".
            Dim sid255 As String = Cabecera6(224600002, 1, 60) & Bits(255, 8) &
                                   Bits(&H31, 8) & Bits(4660, 16) & OchoBits("AB")
            ' This frame is 88 + 8 + 8 + 16 + 16 = 136 bits long. After the packet id, its payload
            ' bytes are listed three ways: as characters, in hex and in decimal.
            texto = Decodificar(sid255, 1, 60, 255)
            Assert.Contains("Service identifier (SID)  255", texto)
            ' 0x31 is 49 in decimal. Its two nibbles, 3 and 1, give the asserted 1/3 part text.
            Assert.Contains("nPart  49  1/3", texto)
            Assert.Contains("Packet Id  4660", texto)
            Assert.Contains("CHAR  A B", texto)
            Assert.Contains("HEX  41 42", texto)
            Assert.Contains("DEC  65 66", texto)
        End Sub

        <Fact>
        Public Sub Gla_Dac235_Fi10()
            ' Analogues 240, 250, 260 (x 0.05 V), RACON 2, light 1, health 0, inputs 10100101, off position 1 (136 bits).
            Dim trama As String = Cabecera6(992351001, 235, 10) &
                                 Bits(240, 10) & Bits(250, 10) & Bits(260, 10) &
                                 Bits(2, 2) & Bits(1, 2) & Bits(0, 1) &
                                 "10100101" & Bits(1, 1) & Bits(0, 4)
            ' The 88-bit header plus 30 analogue bits, 5 status bits, 8 input bits, 1 off-position
            ' bit and 4 spare zeros gives 136.
            Assert.Equal(136, trama.Length)
            ' GLA has no SID, so -1 is passed.
            Dim texto As String = Decodificar(trama, 235, 10, -1)
            Assert.Contains("992351001", texto)
            ' Each raw analogue is scaled by 0.05 V: 240 gives 12.00, 250 gives 12.50 and 260
            ' gives 13.00.
            Assert.Contains("Analogue internal (V)  12.00", texto)
            Assert.Contains("Analogue external 1 (V)  12.50", texto)
            Assert.Contains("Analogue external 2 (V)  13.00", texto)
            Assert.Contains("Racon status=2, Light status=1, Health status=0", texto)
            ' RACON status 2 is shown as the text "RACON operational".
            Assert.Contains("RACON operational", texto)
            Assert.Contains("Digital inputs  10100101", texto)
            Assert.Contains("Off-position status  1", texto)
        End Sub

        <Fact>
        Public Sub Srb_Dac990_Fi22_y_Dac11_Fi11()
            ' DAC 990 FI 22: telegram 1 of 1, radar MMSI, length, then the ASCII fields, padded to 504 bits.
            Dim trama As String = Cabecera6(224990001, 990, 22) &
                                 Bits(1, 8) & Bits(1, 8) & Bits(224990002, 30) & Bits(36, 10) &
                                 OchoBits("$RSTAT,1F,4A,0C,12.5,4512.34,00312.5")
            ' The header (88) plus 8 + 8 + 30 + 10 makes 144 bits, and the 36 characters add 288,
            ' for 432. Padding adds 72 zeros to reach 504. The length field 36 matches the
            ' character count.
            trama = trama.PadRight(504, "0"c)
            Dim texto As String = Decodificar(trama, 990, 22, -1)
            Assert.Contains("224990001", texto)
            Assert.Contains("Radar MMSI  224990002", texto)
            Assert.Contains("Sentence ID  RSTAT", texto)
            ' The hex text 1F is also shown in decimal as 31. Likewise 0C is shown as 12.
            Assert.Contains("Radar status (hex)  1F  31", texto)
            Assert.Contains("Operation Mode= 1", texto)
            Assert.Contains("Radar data (hex)  0C  12", texto)
            Assert.Contains("Supply voltage  12.5 V", texto)
            ' Of "4512.34", the digits before the last two integer digits are degrees, giving 45º
            ' 12.34. Of "00312.5", the leading zeros drop, giving 3º 12.5.
            Assert.Contains("45º 12.34", texto)
            Assert.Contains("3º 12.5", texto)

            ' Without latitude and longitude fields the rest still decodes, with empty position text.
            Dim corta As String = Cabecera6(224990003, 990, 22) &
                                  Bits(1, 8) & Bits(1, 8) & Bits(224990004, 30) & Bits(20, 10) & OchoBits("$RSTAT,1F,4A,0C,12.5")
            texto = Decodificar(corta, 990, 22, -1)
            Assert.Contains("Radar MMSI  224990004", texto)
            Assert.Contains("Supply voltage  12.5 V", texto)

            ' DAC 11 FI 11 borrows the first nine widths of the SRB table: nPart 0x31, then "HI".
            Dim bits11 As String = Cabecera6(224011001, 11, 11) & Bits(&H31, 8) & OchoBits("HI")
            texto = Decodificar(bits11, 11, 11, -1)
            Assert.Contains("Source ID  224011001", texto)
            Assert.Contains("DAC  11", texto)
            Assert.Contains("FI  11", texto)
            Assert.Contains("nPart  49  1/3", texto)
            Assert.Contains("CHAR  H I", texto)
            Assert.Contains("HEX  48 49", texto)
        End Sub

        <Fact>
        Public Sub Svm_Dac1_Fi51()
            Dim sb As New StringBuilder(Cabecera6(548000001, 1, 51))
            sb.Append(Bits(12345, CTE_NUM_BITS_EMPAREJADO_SVM))                     ' paired-message id
            sb.Append(Bits(240, 10)).Append(Bits(250, 10)).Append(Bits(260, 10))    ' analogues
            sb.Append("01000111")                                                   ' input 3, low battery, solar 3
            sb.Append(Bits(15, 10))                                                 ' VSWR 1.5
            ' Raw speed 123 is read in tenths, giving 12.3.
            sb.Append(Bits(123, 10)).Append(Bits(1, 1))                             ' SOG 12.3, accuracy high
            ' Position is in 1/10000 minute. 1305000 is 130.5 minutes, which is 2° 10.5'. 24832500
            ' is 2483.25 minutes, which is 41° 23.25' (41 × 60 = 2460).
            sb.Append(Bits(1305000, 28)).Append(Bits(24832500, 27))                 ' 2° 10.5' E, 41° 23.25' N
            ' COG 1234 in tenths gives 123.4. The heading 90 is shown as is.
            sb.Append(Bits(1234, 12)).Append(Bits(90, 9)).Append(Bits(30, 6))       ' COG, heading, time stamp
            sb.Append(Bits(0, 2)).Append("11000001")                                ' regional, eight flags
            sb.Append(Bits(0, 4)).Append(Texto6("SVM TEST", 20)).Append(Bits(30, 8))
            sb.Append(Bits(10, 9)).Append(Bits(20, 9)).Append(Bits(3, 6)).Append(Bits(4, 6))
            ' Position fixing type 1 is shown as GPS.
            sb.Append(Bits(1, 4)).Append(Texto6("ABC", 3)).Append(Bits(2, 4)).Append(Bits(54321, 20))
            sb.Append(Texto6("DUA1234", 7))
            Dim trama As String = sb.ToString()
            ' The frame must reach exactly 504 bits before decoding.
            Assert.Equal(504, trama.Length)

            Dim texto As String = Decodificar(trama, 1, 51, -1)
            Assert.Contains("548000001", texto)
            Assert.Contains("ID msg  12345", texto)
            Assert.Contains("Analogue internal (V)  12.00", texto)
            Assert.Contains("Analogue external 2 (V)  13.00", texto)
            Assert.Contains("External input 3 = On", texto)
            Assert.Contains("Low battery alarm", texto)
            Assert.Contains("Status panel solar = 3", texto)
            Assert.Contains("VSWR (ROE) level  1.5", texto)
            Assert.Contains("Speed over ground (SOG)  12.3", texto)
            ' ChrW(176) is the degree sign. Minutes are shown with four decimals.
            Assert.Contains("2" & ChrW(176) & " 10.5000' E", texto)
            Assert.Contains("41" & ChrW(176) & " 23.2500' N", texto)
            Assert.Contains("Course over ground (COG)  123.4", texto)
            Assert.Contains("True heading (HDG)  90", texto)
            Assert.Contains("Name  SVM TEST", texto)
            Assert.Contains("Type of ship and cargo  30", texto)
            Assert.Contains("Dimension D (to starboard)  4", texto)
            Assert.Contains("Type of electronic position fixing device  1  GPS", texto)
            Assert.Contains("Vendor ID (manufacturer)  ABC", texto)
            Assert.Contains("Serial number  54321", texto)
            Assert.Contains("Call sign  DUA1234", texto)
        End Sub

    End Class

End Namespace
