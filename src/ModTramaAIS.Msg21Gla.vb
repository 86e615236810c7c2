' Decodes AIS frames that have already been expanded into a string of '0'/'1' characters. The
' first function handles message 21. The second handles a message 6 payload with GLA
' aid-to-navigation monitoring data under DAC 235 or 250, FI 10. Each function walks the bit
' string with a running cursor, advanced by the field widths in vPos. It fills parallel arrays of
' values and explanatory units, then passes them with the caller's labels to Procesar_Trama_NMEA
' and Abrir_Ventana_Detalles. Option Strict Off matters here: the code stores integers in String
' arrays and compares those strings with numbers, which relies on implicit conversion.
Option Strict Off
Option Explicit On

Namespace BraviZa
Partial Module ModTramaAIS

#Region "Funciones Privadas de Procesado"

    ''' <summary>
    ''' Reads fields 0 to 19 in frame order, decodes field 15 according to its leading page id, and
    ''' decodes any bits left after field 19 as field 20. vPos and vTextosIn must therefore have at
    ''' least 21 entries. vTextos refers to the caller's array, so the label written to vTextos(20)
    ''' is visible to the caller.
    ''' </summary>
    Private Function ProcesarTrama_MSG_21(ByVal nFila As Integer, ByVal Tipo As Integer, ByVal strNMEA As String, ByVal strBit As String, ByVal vTextosIn() As String, ByVal vPos() As String, ByVal AbrirVentana As Boolean) As String
        Try
            Dim strTitulo As String = "MESSAGE 21"
            Dim vTextos() As String = vTextosIn
            ' The three arrays get one slot per width in vPos. Because the units stay Nothing
            ' unless a rule below sets them, unlabelled fields show no unit text.
            Dim vValores(vPos.Length - 1) As String
            Dim vUnidades(vPos.Length - 1) As String
            Dim vResaltado(vPos.Length - 1) As Boolean

            Dim lon_acumulada As Integer = 0

            vValores(0) = BitToInt(strBit, lon_acumulada, vPos(0))
            lon_acumulada = lon_acumulada + vPos(0)
            vUnidades(0) = "Meteo Aids to Navigation Report"

            vValores(1) = BitToInt(strBit, lon_acumulada, vPos(1))
            lon_acumulada = lon_acumulada + vPos(1)
            ' Only the value 3 is labelled as not repeated; the values 0, 1 and 2 all show as
            ' repeatable.
            vUnidades(1) = IIf(vValores(1) = 3, "Do not repeat", "Repeatable")

            vValores(2) = BitToInt(strBit, lon_acumulada, vPos(2))
            lon_acumulada = lon_acumulada + vPos(2)
            ' Zero-padded to nine digits for display, so a raw value of 12345 becomes "000012345".
            vValores(2) = vValores(2).ToString.PadLeft(9, "0")

            vValores(3) = BitToInt(strBit, lon_acumulada, vPos(3))
            lon_acumulada = lon_acumulada + vPos(3)
            ' This guard keeps the mvarNavaidTypes lookup within indexes 0 to 31; larger values
            ' keep a blank unit.
            If vValores(3) < 32 Then
                vUnidades(3) = mvarNavaidTypes(vValores(3))
            End If

            vValores(4) = BitToText(strBit, lon_acumulada, vPos(4))
            lon_acumulada = lon_acumulada + vPos(4)
            ' Removes every '@' from the decoded text, so trailing '@' characters are not shown.
            vValores(4) = vValores(4).Replace("@", "")

            vValores(5) = BitToInt(strBit, lon_acumulada, vPos(5))
            lon_acumulada = lon_acumulada + vPos(5)
            vUnidades(5) = IIf(vValores(5) = 0, "Low (> 10 m) (default)", "High (< 10 m; Differential Mode)")

            Dim dblCoordenada As Double = 0
            ' The unit gets the text that BitToPosicion returns, and the value is read from
            ' dblCoordenada afterwards. Resetting dblCoordenada to 0 before the second call stops
            ' field 7 from showing field 6's number if the call leaves it unchanged.
            vUnidades(6) = BitToPosicion(strBit, lon_acumulada, vPos(6), False, dblCoordenada, 4)
            lon_acumulada = lon_acumulada + vPos(6)
            vValores(6) = dblCoordenada

            dblCoordenada = 0
            vUnidades(7) = BitToPosicion(strBit, lon_acumulada, vPos(7), True, dblCoordenada, 4)
            lon_acumulada = lon_acumulada + vPos(7)
            vValores(7) = dblCoordenada

            vValores(8) = BitToInt(strBit, lon_acumulada, vPos(8))
            lon_acumulada = lon_acumulada + vPos(8)

            vValores(9) = BitToInt(strBit, lon_acumulada, vPos(9))
            lon_acumulada = lon_acumulada + vPos(9)

            vValores(10) = BitToInt(strBit, lon_acumulada, vPos(10))
            lon_acumulada = lon_acumulada + vPos(10)

            vValores(11) = BitToInt(strBit, lon_acumulada, vPos(11))
            lon_acumulada = lon_acumulada + vPos(11)

            vValores(12) = BitToInt(strBit, lon_acumulada, vPos(12))
            lon_acumulada = lon_acumulada + vPos(12)
            ' Only indexes 0 to 8 are looked up in mvarEPFDFixTypes.
            If vValores(12) < 9 Then
                vUnidades(12) = mvarEPFDFixTypes(vValores(12))
            End If

            vValores(13) = BitToInt(strBit, lon_acumulada, vPos(13))
            lon_acumulada = lon_acumulada + vPos(13)

            ' Seconds from 60 to 63 get a descriptive unit; any value above 63 keeps a blank unit.
            If vValores(13) > 59 Then
                Select Case vValores(13)
                    Case 60 : vUnidades(13) = "60 if time stamp is not available (default)"
                    Case 61 : vUnidades(13) = "61 if positioning system is in manual input mode"
                    Case 62 : vUnidades(13) = "62 if Electronic Position Fixing System operates in estimated (dead reckoning) mode"
                    Case 63 : vUnidades(13) = "63 if the positioning system is inoperative"
                End Select
            End If

            ' The off-position flag is read only when the second is 59 or less. The field is in
            ' the frame either way, so the cursor always advances by vPos(14).
            If vValores(13) <= 59 Then
                vValores(14) = BitToInt(strBit, lon_acumulada, vPos(14))
                vUnidades(14) = IIf(vValores(14) = 0, "On position", "Off position")
            Else
                vUnidades(14) = "Only valid if UTC second is equal to or below 59"
            End If
            lon_acumulada = lon_acumulada + vPos(14)

            ' Shows the raw bits followed by their decimal value, for example "00100111(39)". The
            ' cursor is not advanced yet because the page id below is read from the start of the
            ' same field.
            vValores(15) = strBit.Substring(lon_acumulada, vPos(15)) & "(" & BitToInt(strBit, lon_acumulada, vPos(15)) & ")"

            '- PageId = binario de 3 bits
            '- Si Pageid = 1 -> Type of AtoN : binario de 5 bits, decimal entre 0 y 31
            '- Si Pageid = 7 -> RACON status : binario de 2 bits
            Dim PageId As Integer = BitToInt(strBit, lon_acumulada, 3)
            ' The sub-fields sit at fixed offsets from the start of field 15: 2 bits at +3, 2 at
            ' +5 and 1 at +7. Field 15 must hold at least 8 bits, or Substring throws and the
            ' catch block handles it. For example, the bits 111 10 01 0 give RACON operational,
            ' Light ON and Good Health.
            If PageId = 7 Then
                Dim Racon_status_bin As String = strBit.Substring(lon_acumulada + 3, 2)
                Dim Light_status_bin As String = strBit.Substring(lon_acumulada + 5, 2)
                Dim Status_bin As String = strBit.Substring(lon_acumulada + 7, 1)

                Dim Racon_status As String = ""
                Select Case Racon_status_bin
                    Case "00" : Racon_status = "No RACON installed"
                    Case "01" : Racon_status = "RACON installed but not monitored"
                    Case "10" : Racon_status = "RACON operational"
                    Case "11" : Racon_status = "RACON Error"
                End Select

                Dim Light_status As String = ""
                Select Case Light_status_bin
                    Case "00" : Light_status = "No light or no monitoring"
                    Case "01" : Light_status = "Light ON"
                    Case "10" : Light_status = "Light OFF"
                    Case "11" : Light_status = "Light fail or at reduced range"
                End Select

                Dim Status As String = ""
                Select Case Status_bin
                    Case "0" : Status = "Good Health"
                    Case "1" : Status = "Alarm"
                End Select

                vUnidades(15) = "PageId=" & PageId & ", RACON Status=" & Racon_status & ", Light Status=" & Light_status & ", Status=" & Status
            ElseIf PageId = 1 Then
                ' The 5 bits after the page id index mvarCEVNI; with any page id other than 1 or
                ' 7, field 15 keeps a blank unit.
                Dim mNavaidType As Integer = BitToInt(strBit, lon_acumulada + 3, 5)
                If mNavaidType >= 0 And mNavaidType <= 31 Then
                    vUnidades(15) = "PageId=" & PageId & ", Type of AtoN=" & mvarCEVNI(mNavaidType)
                End If
            End If

            ' The cursor moves past field 15 only after both the raw display and the page-id
            ' decoding have read from its start.
            lon_acumulada = lon_acumulada + vPos(15)

            vValores(16) = BitToInt(strBit, lon_acumulada, vPos(16))
            lon_acumulada = lon_acumulada + vPos(16)
            vUnidades(16) = IIf(vValores(16) = 0, "RAIM Not in use (default)", "RAIM in use")

            vValores(17) = BitToInt(strBit, lon_acumulada, vPos(17))
            lon_acumulada = lon_acumulada + vPos(17)
            vUnidades(17) = IIf(vValores(17) = 0, "Real Aid to Navigation at indicated position (default)", "Virtual Aid to Navigation simulated by nearby AIS station")

            vValores(18) = BitToInt(strBit, lon_acumulada, vPos(18))
            lon_acumulada = lon_acumulada + vPos(18)
            vUnidades(18) = IIf(vValores(18) = 0, "Autonomous and continuous mode (default)", "Assigned mode")

            vValores(19) = BitToInt(strBit, lon_acumulada, vPos(19))
            lon_acumulada = lon_acumulada + vPos(19)
            vUnidades(19) = "(Not used)"

            ' Everything after field 19 is treated as a name extension, whatever its length.
            Dim strBitAux As String = strBit.Substring(lon_acumulada, strBit.Length - lon_acumulada)

            Dim lngLongitud As Integer = strBitAux.Length
            ' Six or fewer leftover bits are not decoded, and vValores(20) then stays Nothing.
            If lngLongitud > 6 Then
                strBitAux = strBitAux.PadLeft(Math.Ceiling(lngLongitud / 6) * 6 - lngLongitud, "0")

                vValores(20) = BitToText(strBitAux, 0, strBitAux.Length)
            End If
            ' In Visual Basic, Nothing compares equal to "", so an undecoded or empty extension
            ' clears the field 20 label rather than leaving it beside an empty value.
            If vValores(20) = "" Then
                vTextos(20) = ""
            Else
                vTextos(20) = "Name extension"
            End If

            ' Every row is marked for highlighting.
            For i As Integer = 0 To vResaltado.Length - 1
                vResaltado(i) = True
            Next

            ' The total bit length is passed so the NMEA step can report it together with the
            ' decoded fields.
            Procesar_Trama_NMEA(strNMEA, vTextos, vValores, vUnidades, strBit.Length)
            Abrir_Ventana_Detalles(nFila, vTextos, vValores, vUnidades, vResaltado, AbrirVentana, strTitulo, False)

            Return ""
        Catch ex As Exception
            ' When a window was requested, the error is shown in a message box and execution falls
            ' through to the final Return "", so the caller gets an empty string. Otherwise the
            ' caller gets the exception message.
            If AbrirVentana Then
                MsgBox(ex.Message, MsgBoxStyle.Critical)
            Else
                Return ex.Message
            End If
        End Try

        Return ""
    End Function

    ''' <summary>
    ''' Reads fields 0 to 15 sequentially, so vPos must have at least 16 entries. Field 12 is a
    ''' composite of 2, 2 and 1 bits decoded from the start of that field, and field 13 is kept as
    ''' raw bits. The value of field 2 is then passed to Incluir_Nombre before the NMEA and window
    ''' steps.
    ''' </summary>
    Private Function ProcesarTrama_MSG_06_GLA_DAC235_DAC250_FI10(ByVal nFila As Integer, ByVal Tipo As Integer, ByVal strNMEA As String, ByVal strBit As String, ByVal vTextosIn() As String, ByVal vPos() As String, ByVal AbrirVentana As Boolean) As String
        Try
            Dim strTitulo As String = "MESSAGE 6"
            Dim vTextos() As String = vTextosIn
            Dim vValores(vPos.Length - 1) As String
            Dim vUnidades(vPos.Length - 1) As String
            Dim vResaltado(vPos.Length - 1) As Boolean

            Dim lon_acumulada As Integer = 0

            vValores(0) = BitToInt(strBit, lon_acumulada, vPos(0))
            lon_acumulada = lon_acumulada + vPos(0)
            vUnidades(0) = "(DAC235 or DAC250, FI10) / GLA Format for AIS Aids to Navigation Monitoring Message"

            vValores(1) = BitToInt(strBit, lon_acumulada, vPos(1))
            lon_acumulada = lon_acumulada + vPos(1)
            vUnidades(1) = IIf(vValores(1) = 3, "Do not repeat", "Repeatable")

            vValores(2) = BitToInt(strBit, lon_acumulada, vPos(2))
            lon_acumulada = lon_acumulada + vPos(2)
            vValores(2) = vValores(2).ToString.PadLeft(9, "0")

            ' Fields 3, 4, 6, 7, 8 and 15 are shown as plain integers with no unit text.
            vValores(3) = BitToInt(strBit, lon_acumulada, vPos(3))
            lon_acumulada = lon_acumulada + vPos(3)

            vValores(4) = BitToInt(strBit, lon_acumulada, vPos(4))
            lon_acumulada = lon_acumulada + vPos(4)

            vValores(5) = BitToInt(strBit, lon_acumulada, vPos(5))
            lon_acumulada = lon_acumulada + vPos(5)
            vUnidades(5) = IIf(vValores(5) = 0, " no retransmit (default)", "retransmitted")

            vValores(6) = BitToInt(strBit, lon_acumulada, vPos(6))
            lon_acumulada = lon_acumulada + vPos(6)

            vValores(7) = BitToInt(strBit, lon_acumulada, vPos(7))
            lon_acumulada = lon_acumulada + vPos(7)

            vValores(8) = BitToInt(strBit, lon_acumulada, vPos(8))
            lon_acumulada = lon_acumulada + vPos(8)

            vValores(9) = BitToInt(strBit, lon_acumulada, vPos(9))
            lon_acumulada = lon_acumulada + vPos(9)
            ' The raw count is scaled by 0.05 and formatted with two decimals, so a raw value of
            ' 240 becomes "12.00". FormatNumber uses the current culture, so the decimal separator
            ' may be a comma.
            vValores(9) = vValores(9) * 0.05
            vValores(9) = FormatNumber(vValores(9), 2)
            vUnidades(9) = "0.05 to 36V, 0.05V steps"

            vValores(10) = BitToInt(strBit, lon_acumulada, vPos(10))
            lon_acumulada = lon_acumulada + vPos(10)
            vValores(10) = vValores(10) * 0.05
            vValores(10) = FormatNumber(vValores(10), 2)
            vUnidades(10) = "0.05 to 36V, 0.05V steps"

            vValores(11) = BitToInt(strBit, lon_acumulada, vPos(11))
            lon_acumulada = lon_acumulada + vPos(11)
            vValores(11) = vValores(11) * 0.05
            vValores(11) = FormatNumber(vValores(11), 2)
            vUnidades(11) = "0.05 to 36V, 0.05V steps"

            '1)	Racon status, 2 bits
            '	00	No RACON installed
            '	01	RACON Not monitored
            '	10	RACON operational
            '	11	RACON Error
            '2)	Light status, 2 bits
            '	00	Light Status - No light or no monitoring
            '	01	Light ON
            '	10	Light OFF
            '	11	Light ERROR
            '3)	Health status (1 bit)
            '	0	Good Health
            '	1	Alarm
            Dim Data As String = BitToInt(strBit, lon_acumulada, 2)
            vValores(12) = "Racon status=" & Data & ", "
            vUnidades(12) = "Racon status="
            If Data = 0 Then vUnidades(12) = vUnidades(12) & "no RACON installed, "
            If Data = 1 Then vUnidades(12) = vUnidades(12) & "RACON Not monitored, "
            If Data = 2 Then vUnidades(12) = vUnidades(12) & "RACON operational, "
            If Data = 3 Then vUnidades(12) = vUnidades(12) & "RACON Error, "

            Data = BitToInt(strBit, lon_acumulada + 2, 2)
            vValores(12) = vValores(12) & "Light status=" & Data & ", "
            vUnidades(12) = vUnidades(12) & "Light status="
            If Data = 0 Then vUnidades(12) = vUnidades(12) & "no light or no monitoring, "
            If Data = 1 Then vUnidades(12) = vUnidades(12) & "Light ON, "
            If Data = 2 Then vUnidades(12) = vUnidades(12) & "Light OFF, "
            If Data = 3 Then vUnidades(12) = vUnidades(12) & "Light ERROR, "

            Data = BitToInt(strBit, lon_acumulada + 4, 1)
            vValores(12) = vValores(12) & "Health status=" & Data & ""
            vUnidades(12) = vUnidades(12) & "Health status="
            If Data = 0 Then vUnidades(12) = vUnidades(12) & "Good Health"
            If Data = 1 Then vUnidades(12) = vUnidades(12) & "Alarm"

            lon_acumulada = lon_acumulada + vPos(12)

            ' The raw bit characters are copied in order, one character per digital input,
            ' starting from Nothing. Concatenating a character onto Nothing yields that character.
            Dim arrayLetras() As Char = strBit.Substring(lon_acumulada, vPos(13)).ToCharArray
            For i As Integer = 0 To arrayLetras.Length - 1
                vValores(13) = vValores(13) & arrayLetras(i)
            Next
            vUnidades(13) = "Digital Input 0=Off, 1=On"
            lon_acumulada = lon_acumulada + vPos(13)

            vValores(14) = BitToInt(strBit, lon_acumulada, vPos(14))
            ' This unit is only a key for reading the 0 or 1 value; the value itself is not
            ' translated.
            vUnidades(14) = "0=On position, 1=Off position"
            lon_acumulada = lon_acumulada + vPos(14)

            vValores(15) = BitToInt(strBit, lon_acumulada, vPos(15))
            lon_acumulada = lon_acumulada + vPos(15)

            For i As Integer = 0 To vResaltado.Length - 1
                vResaltado(i) = True
            Next

            ' Runs after every field is filled and before the NMEA step, with the nine-digit
            ' padded text of field 2.
            Incluir_Nombre(vTextos, vValores, vUnidades, vValores(2), 3, Nothing)

            Procesar_Trama_NMEA(strNMEA, vTextos, vValores, vUnidades, strBit.Length)
            Abrir_Ventana_Detalles(nFila, vTextos, vValores, vUnidades, vResaltado, AbrirVentana, strTitulo, False)
        Catch ex As Exception
            ' On success the Try block has no Return, so both success and a shown error end at the
            ' final Return "". Only the no-window error path returns the message.
            If AbrirVentana Then
                MsgBox(ex.Message, MsgBoxStyle.Critical)
            Else
                Return ex.Message
            End If
        End Try

        Return ""
    End Function

#End Region

End Module
End Namespace
