' Decodes one AIS message 18 bit string into parallel value, comment and highlight arrays, then
' passes them to shared helpers for the name, the NMEA details and the details window. Fields are
' read strictly in order: each step reads vPos(nIni) bits at offset nIniBit with BitToInt, then
' advances both cursors. vPos must therefore list every field width in message order, and its
' length sizes all three output arrays. Any exception becomes a message box when a window is
' requested, or else the returned text.
Option Explicit On
Namespace BraviZa
Partial Module ModTramaAIS
    ''' <summary>
    ''' Returns "" on success. vPos needs at least 22 entries, because indexes 0 to 21 are written.
    ''' vTextos below refers to the same array as vTextosIn, so anything the helpers write into it
    ''' is visible to the caller.
    ''' </summary>
    Private Function ProcesarTrama_MSG_18(ByVal nFila As Integer, ByVal Tipo As Integer, ByVal strNMEA As String, ByVal strBit As String, ByVal vTextosIn() As String, ByVal vPos() As String, ByVal AbrirVentana As Boolean) As String
        Try
            Dim strCabecera As String = "MESSAGE 18"
            Dim vTextos() As String = vTextosIn
            Dim vDatos(vPos.Length - 1) As String
            Dim vComentarios(vPos.Length - 1) As String
            Dim vResaltado(vPos.Length - 1) As Boolean
            Dim nIniBit As Integer = 0
            Dim nIni As Integer = 0
            '1 - Identifier
            vDatos(nIni) = CStr(BitToInt(strBit, nIniBit, CInt(vPos(nIni))))
            nIniBit += CDbl(vPos(nIni))
            vComentarios(nIni) = "Meteo Aids to Navigation Report"
            nIni += 1
            '2 - Repeat Indicator
            vDatos(nIni) = CStr(BitToInt(strBit, nIniBit, CInt(vPos(nIni))))
            nIniBit += CDbl(vPos(nIni))
            ' Only a raw value of 3 is labelled "Do not repeat"; every other value, including 0,
            ' reads "Repeatable".
            vComentarios(nIni) = CStr(IIf(CDbl(vDatos(nIni)) = 3, "Do not repeat", "Repeatable"))
            nIni += 1
            '3 - USER ID
            vDatos(nIni) = CStr(BitToInt(strBit, nIniBit, CInt(vPos(nIni))))
            nIniBit += CDbl(vPos(nIni))
            'Convert MMSI as 9 digit+leading 0's
            vDatos(nIni) = vDatos(nIni).ToString().PadLeft(9, "0"c)
            nIni += 1
            '4 - Spare
            vDatos(nIni) = CStr(BitToInt(strBit, nIniBit, CInt(vPos(nIni))))
            nIniBit += CDbl(vPos(nIni))
            nIni += 1
            '5 - Speed Over Ground (SOG)
            vDatos(nIni) = CStr(BitToInt(strBit, nIniBit, CInt(vPos(nIni))))
            nIniBit += CDbl(vPos(nIni))
            ' Raw speed is in tenths of a knot, so 123 becomes "12.3". The sentinels 1023 and 1022
            ' keep their raw value and get an explanatory comment instead of being scaled.
            If CDbl(vDatos(nIni)) = 1023 Then
                vComentarios(nIni) = "   1023 = Not available (default)"
            ElseIf CDbl(vDatos(nIni)) = 1022 Then
                vComentarios(nIni) = "   1022 = 102.2 knots or higher"
            Else
                vDatos(nIni) = CStr(CDbl(vDatos(nIni)) * 0.1)
                vComentarios(nIni) = "   knot"
            End If
            nIni += 1
            '6 - Position Accuracy
            vDatos(nIni) = CStr(BitToInt(strBit, nIniBit, CInt(vPos(nIni))))
            nIniBit += CDbl(vPos(nIni))
            ' No earlier step sets this slot, so the concatenation starts from an empty prefix and
            ' only the accuracy text remains.
            vComentarios(nIni) = CStr(vComentarios(nIni) & IIf(CDbl(vDatos(nIni)) = 1, " high (<=10m)", " low (>10m) default"))
            nIni += 1
            '7 - Longitude
            Dim dValorLongitud As Double = 0
            dValorLongitud = 0
            ' BitToPosicion returns the text for the comment column, and the numeric value is read
            ' back from dValorLongitud after the call. The False here and the True for latitude
            ' are the only differing arguments between the two calls.
            vComentarios(nIni) = BitToPosicion(strBit, nIniBit, CInt(vPos(nIni)), False, dValorLongitud, 4)
            nIniBit += CDbl(vPos(nIni))
            vDatos(nIni) = CStr(dValorLongitud)
            nIni += 1
            '8 - Latitude
            vComentarios(nIni) = BitToPosicion(strBit, nIniBit, CInt(vPos(nIni)), True, dValorLongitud, 4)
            nIniBit += CDbl(vPos(nIni))
            vDatos(nIni) = CStr(dValorLongitud)
            nIni += 1
            '9 - Course Over Ground (COG)
            vDatos(nIni) = CStr(BitToInt(strBit, nIniBit, CInt(vPos(nIni))))
            nIniBit += CDbl(vPos(nIni))
            ' Course is in tenths of a degree, so 2705 becomes "270.5". A value of 3600 and
            ' anything above it stay raw, with only a comment added.
            If CDbl(vDatos(nIni)) = 3600 Then
                vComentarios(nIni) = "   3600 (E10h) = Not available (default)"
            ElseIf CDbl(vDatos(nIni)) > 3600 Then
                vComentarios(nIni) = "   3601 - 4095 should not be used"
            Else
                vDatos(nIni) = CStr(CDbl(vDatos(nIni)) * 0.1)
                vComentarios(nIni) = " degree(s)"
            End If
            nIni += 1
            '10 - True Heading (HDT)
            vDatos(nIni) = CStr(BitToInt(strBit, nIniBit, CInt(vPos(nIni))))
            nIniBit += CDbl(vPos(nIni))
            ' Unlike course, heading is not scaled; 511 is the only value marked as not available,
            ' and any other value is shown as whole degrees.
            vComentarios(nIni) = CStr(vComentarios(nIni) & IIf(CDbl(vDatos(nIni)) = 511, " not available (default)", " degree(s)"))
            nIni += 1
            '11 - Time Stamp
            vDatos(nIni) = CStr(BitToInt(strBit, nIniBit, CInt(vPos(nIni))))
            nIniBit += CDbl(vPos(nIni))
            nIni += 1
            '12 - Spare
            vDatos(nIni) = CStr(BitToInt(strBit, nIniBit, CInt(vPos(nIni))))
            nIniBit += CDbl(vPos(nIni))
            nIni += 1
            '13 - Spare
            vDatos(nIni) = CStr(BitToInt(strBit, nIniBit, CInt(vPos(nIni))))
            nIniBit += CDbl(vPos(nIni))
            nIni += 1
            '14 - Class B Unit Flag
            vDatos(nIni) = CStr(BitToInt(strBit, nIniBit, CInt(vPos(nIni))))
            nIniBit += CDbl(vPos(nIni))
            ' This text is the same whatever the flag's value, unlike the flags that follow, which
            ' pick a text by 0 or not 0.
            vComentarios(nIni) = "0 = Class B SOTDMA unit  1 = Class B 'CS' unit "
            nIni += 1
            '15 - Class B Display Flag
            vDatos(nIni) = CStr(BitToInt(strBit, nIniBit, CInt(vPos(nIni))))
            nIniBit += CDbl(vPos(nIni))
            vComentarios(nIni) = CStr(IIf(CDbl(vDatos(nIni)) = 0, "0 = No display available; Not capable of displaying Message 12 And 14", "1 = Equipped with integrated display displaying Message 12 And 14"))
            nIni += 1
            '16 - Class B DSC Flag
            vDatos(nIni) = CStr(BitToInt(strBit, nIniBit, CInt(vPos(nIni))))
            nIniBit += CDbl(vPos(nIni))
            vComentarios(nIni) = CStr(IIf(CDbl(vDatos(nIni)) = 0, "0 = Not equipped with DSC function", "1 = Equipped with DSC function (dedicated Or time-shared)"))
            nIni += 1
            '17 - Band Flag
            vDatos(nIni) = CStr(BitToInt(strBit, nIniBit, CInt(vPos(nIni))))
            nIniBit += CDbl(vPos(nIni))
            vComentarios(nIni) = CStr(IIf(CDbl(vDatos(nIni)) = 0, "0  = Capable of operating over the upper 525 kHz band of the marine band", "1  = Capable of operating over the whole marine band "))
            nIni += 1
            '18 - Message 22 Flag
            vDatos(nIni) = CStr(BitToInt(strBit, nIniBit, CInt(vPos(nIni))))
            nIniBit += CDbl(vPos(nIni))
            vComentarios(nIni) = CStr(IIf(CDbl(vDatos(nIni)) = 0, "0 = No frequency management via Message 22 , operating on AIS1, AIS2 only", "1 = Frequency management via Message 22"))
            nIni += 1
            '19 - Assigned Mode Flag
            vDatos(nIni) = CStr(BitToInt(strBit, nIniBit, CInt(vPos(nIni))))
            nIniBit += CDbl(vPos(nIni))
            vComentarios(nIni) = CStr(IIf(CDbl(vDatos(nIni)) = 0, "0 = Station operating in autonomous And continuous mode = default", "1 = Station operating in assigned mode"))
            nIni += 1
            '20 - Raim Flag
            vDatos(nIni) = CStr(BitToInt(strBit, nIniBit, CInt(vPos(nIni))))
            nIniBit += CDbl(vPos(nIni))
            vComentarios(nIni) = CStr(IIf(CDbl(vDatos(nIni)) = 0, "0 = RAIM Not In use = Default;", "1 = RAIM In use see Table 47"))
            vComentarios(nIni) = vComentarios(nIni) & " RAIM(Receiver autonomous integrity monitoring) flag Of electronic position fixing device; "
            nIni += 1
            '21 - Communication State Selector Flag
            vDatos(nIni) = CStr(BitToInt(strBit, nIniBit, CInt(vPos(nIni))))
            nIniBit += CDbl(vPos(nIni))
            vComentarios(nIni) = CStr(IIf(CDbl(vDatos(nIni)) = 0, "0 = SOTDMA communication state follows", "1 = ITDMA communication state follows"))
            vComentarios(nIni) = vComentarios(nIni) & " (always '1' for Class-B 'CS')"
            nIni += 1
            '22 - Communication State
            vDatos(nIni) = CStr(BitToInt(strBit, nIniBit, CInt(vPos(nIni))))
            nIniBit += CDbl(vPos(nIni))

            '---------------------------------------------------------------
            For nIni = 0 To vResaltado.Length - 1
                vResaltado(nIni) = True
            Next
            ' Passes the zero-padded user ID from index 2. The Boolean result is forwarded only to
            ' Abrir_Ventana_Detalles.
            Dim ExisteNombre As Boolean = Incluir_Nombre(vTextos, vDatos, vComentarios, vDatos(2), 3, vResaltado)
            ' strBit.Length passes the total number of bits, not the number of bits consumed by
            ' the fields above.
            Procesar_Trama_NMEA(strNMEA, vTextos, vDatos, vComentarios, strBit.Length)
            Abrir_Ventana_Detalles(nFila, vTextos, vDatos, vComentarios, vResaltado, AbrirVentana, strCabecera, ExisteNombre)
            Return ""
        Catch ex As Exception
            ' After the message box, execution falls through to the final Return "". The caller
            ' then receives the same empty string as on success.
            If AbrirVentana Then
                MsgBox(ex.Message, MsgBoxStyle.Critical)
            Else
                Return ex.Message
            End If
        End Try
        Return ""
    End Function
End Module
End Namespace
