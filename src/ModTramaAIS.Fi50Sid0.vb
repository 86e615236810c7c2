' Decodes the bit payload of an AIS message 6 in the DAC 1, FI 50, SID 0 aids-to-navigation
' monitoring format into parallel arrays of field values and descriptions, then passes those
' arrays to shared helpers for name lookup, NMEA display and the detail window. Field widths come
' from vPos, and the running bit offset cont grows by each width in turn, so the fields must be
' read strictly in order. On failure the error goes to a message box when a window was requested,
' and otherwise is returned as text.
Namespace BraviZa
Partial Module ModTramaAIS

    'MSG 6 TELSAREX
    '#################################################################################################################################
    Private Function ProcesarTrama_MSG_06_TELSAREX_DAC1_FI50_SID0(ByVal nFila As Integer, ByVal Tipo As Integer, ByVal strNMEA As String, ByVal strBit As String, vTextosIn() As String, vPos() As String, ByVal AbrirVentana As Boolean) As String
        Try
            Dim strTipoMSG As String = "MESSAGE 6 TELSAREX   (SID 0)"
            Dim vTextos() As String = vTextosIn
            ' vTrama, vDesc and vOK are sized from vPos so that index i of each array matches the
            ' field width vPos(i); the code reads indices 0 to 14, so vPos needs at least 15
            ' entries.
            Dim vTrama(vPos.Length - 1) As String
            Dim vDesc(vPos.Length - 1) As String
            Dim vOK(vPos.Length - 1) As Boolean
            ' cont is the bit offset into strBit. Each read starts at cont, then cont grows by
            ' that field's width; for example, if vPos(0) is 6, field 1 starts at bit 6.
            Dim cont As Integer = 0


            vTrama(0) = BitToInt(strBit, cont, vPos(0)) : cont = cont + vPos(0)
            vDesc(0) = "(DAC1, FI50, SID0) / TelsaRex Format for AIS Aids to Navigation Monitoring Message"
            vTrama(1) = BitToInt(strBit, cont, vPos(1)) : cont = cont + vPos(1)
            ' A repeat value of 3 is labelled do not repeat, and every other value is labelled
            ' repeatable.
            vDesc(1) = IIf(vTrama(1) = 3, "Do not repeat", "Repeatable")
            vTrama(2) = BitToInt(strBit, cont, vPos(2)) : cont = cont + vPos(2)
            ' The MMSI is padded to nine digits with leading zeros, so 2241234 becomes 002241234;
            ' this padded text is later given to Incluir_Nombre.
            vTrama(2) = vTrama(2).ToString.PadLeft(9, "0")
            vTrama(3) = BitToInt(strBit, cont, vPos(3)) : cont = cont + vPos(3)  '--MMSI del Componente
            vTrama(4) = BitToInt(strBit, cont, vPos(4)) : cont = cont + vPos(4)  '--Estado del Componente
            vTrama(5) = BitToInt(strBit, cont, vPos(5)) : cont = cont + vPos(5)  '--Alarma del Componente
            vDesc(5) = IIf(vTrama(5) = 0, " no retransmit (default)", "retransmitted")
            vTrama(6) = BitToInt(strBit, cont, vPos(6)) : cont = cont + vPos(6)  '--Estado del Porta Componente
            vTrama(7) = BitToInt(strBit, cont, vPos(7)) : cont = cont + vPos(7)  '--MMSI del Porta Componente
            vTrama(8) = BitToInt(strBit, cont, vPos(8)) : cont = cont + vPos(8)  '--Estado del Porta Componente
            vTrama(9) = BitToInt(strBit, cont, vPos(9)) : cont = cont + vPos(9)
            vTrama(10) = BitToInt(strBit, cont, vPos(10)) : cont = cont + vPos(10)  '--Tipo del de Telemando
            ' Codes outside 1 to 6 match no case and leave vDesc(10) empty.
            Select Case CInt(vTrama(10))
                Case 1
                    vDesc(10) = " MMA14"
                Case 2
                    vDesc(10) = " MF12"
                Case 3
                    vDesc(10) = " MF36"
                Case 4
                    vDesc(10) = " MMB02"
                Case 5
                    vDesc(10) = " MMB01"
                Case 6
                    vDesc(10) = " MMB03"
            End Select
            ' The destination-circuit suffix is added only when a circuit name was found, so an
            ' unknown code shows no description.
            vDesc(10) = IIf(vDesc(10) <> "", vDesc(10) & "  (Telecommand destination circuit)", "")
            ' Field 11 is read only for circuits 2 and 3, and each has its own command table; the
            ' circuit 3 table has no entry for code 6 but adds codes 8 to 11.
            If CInt(vTrama(10)) = 2 Then
                vTrama(11) = BitToInt(strBit, cont, vPos(11)) : cont = cont + vPos(11) '--Comando y Parámetro modo  --> MF12
                Select Case CInt(vTrama(11))
                    Case 1
                        vDesc(11) = " Remote NIGHT MODE"
                    Case 2
                        vDesc(11) = " Remote DAY MODE"
                    Case 3
                        vDesc(11) = " Mode LDR"
                    Case 4
                        vDesc(11) = " Flasher reset"
                    Case 5
                        vDesc(11) = " New flash code (1 to 256)"
                    Case 6
                        vDesc(11) = " Change LED power level  (1 to 10)"
                    Case 7
                        vDesc(11) = " Change Photocell level (1 to 10)"
                End Select
            ElseIf CInt(vTrama(10)) = 3 Then
                vTrama(11) = BitToInt(strBit, cont, vPos(11)) : cont = cont + vPos(11) '--Nuevos Comandos 23/12/2010 para SBeacon  --> MF36
                Select Case CInt(vTrama(11))
                    Case 1
                        vDesc(11) = " Remote NIGHT MODE"
                    Case 2
                        vDesc(11) = " Remote DAY MODE"
                    Case 3
                        vDesc(11) = " Mode LDR"
                    Case 4
                        vDesc(11) = " Flasher reset"
                    Case 5
                        vDesc(11) = " New flash code (1 to 256)"
                    Case 7
                        vDesc(11) = " Change Photocell level (1 to 10)"
                    Case 8
                        vDesc(11) = " New borneo radio on GPS"
                    Case 9
                        vDesc(11) = " New luminous range N.M"
                    Case 10
                        vDesc(11) = " New GPS origin position detection."
                    Case 11
                        vDesc(11) = " Smartbank reset."
                End Select
            Else
                ' For every other circuit, field 11 is skipped by moving cont past its width
                ' without reading it, so vTrama(11) stays Nothing and fields 12 to 14 still start
                ' at the right bits.
                cont = cont + vPos(11)
            End If
            vTrama(12) = BitToInt(strBit, cont, vPos(12)) : cont = cont + vPos(12)  '--End telecontrol Flag
            vDesc(12) = IIf(vTrama(12) = 0, " (default)", "Aditional data required for a telecomand")
            vTrama(13) = BitToInt(strBit, cont, vPos(13)) : cont = cont + vPos(13)  '--Reserved field 
            vDesc(13) = "Remote comand Index number"
            vTrama(14) = BitToInt(strBit, cont, vPos(14)) : cont = cont + vPos(14)  '--Spare
            vDesc(14) = ""

            ' Every field is marked valid; no range checks are applied to the decoded values.
            For i As Integer = 0 To vOK.Length - 1
                vOK(i) = True
            Next

            ' Receives the padded MMSI from field 2 before the NMEA and detail-window helpers get
            ' the same arrays.
            Incluir_Nombre(vTextos, vTrama, vDesc, vTrama(2), 3, Nothing)

            ' The full payload length in bits is passed along with the decoded arrays.
            Procesar_Trama_NMEA(strNMEA, vTextos, vTrama, vDesc, strBit.Length)
            Abrir_Ventana_Detalles(nFila, vTextos, vTrama, vDesc, vOK, AbrirVentana, strTipoMSG, False)

            Return ""
        Catch ex As Exception
            ' With a window requested, the error is shown and an empty string is returned; without
            ' one, the message is returned so the caller can report it.
            If AbrirVentana = True Then
                MsgBox(ex.Message, MsgBoxStyle.Critical)
            Else
                Return ex.Message
            End If
            Return ""
        End Try
    End Function

End Module
End Namespace
