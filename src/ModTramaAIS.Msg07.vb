Namespace BraviZa
Partial Module ModTramaAIS
#Region "Mensaje Tipo 7: BBM"
    '''-----------------------------------------------------------------------
    ''' <summary>Procesa las tramas AIS</summary>
    '''
    ''' <param name="nFila">Indica el número de fila de la trama.</param>
    ''' <param name="Tipo">Identifica el tipo de mensaje AIS.</param>
    ''' <param name="strNMEA">Trama AIS.</param>
    ''' <param name="strBit">Trama AIS convertida a bit.</param>
    ''' <param name="vTextosIn">Array de textos con los valores decodificador de la trama AIS.</param>
    ''' <param name="vPos">Array de enteros con la longitud de cada elemento de la trama AIS.</param>
    ''' <param name="AbrirVentana">Booleano que indica si se tiene que abrir la ventana o no.</param>
    '''-----------------------------------------------------------------------
    Private Function ProcesarTrama_MSG_07(ByVal nFila As Integer, ByVal Tipo As Integer, ByVal strNMEA As String, ByVal strBit As String, ByVal vTextosIn() As String, ByVal vPos() As String, ByVal AbrirVentana As Boolean) As String
        Try

            Dim strTitulo As String = "MESSAGE 7"
            Dim vTextos() As String = vTextosIn
            Dim vValor(vPos.Length - 1) As String
            Dim vDato(vPos.Length - 1) As String
            Dim vResaltado(vPos.Length - 1) As Boolean
            Dim nPos As Integer = 0

            vValor(0) = BitToInt(strBit, nPos, vPos(0))
            ' Each read starts where the previous one ended, so fields must be read in the order
            ' of vPos.
            nPos = nPos + vPos(0)
            vDato(0) = "Meteo Aids to Navigation Report"

            vValor(1) = BitToInt(strBit, nPos, vPos(1))
            nPos = nPos + vPos(1)
            ' Only the value 3 reads as "Do not repeat"; any other value is "Repeatable".
            vDato(1) = IIf(vValor(1) = 3, "Do not repeat", "Repeatable")

            vValor(2) = BitToInt(strBit, nPos, vPos(2))
            nPos = nPos + vPos(2)
            ' Identifiers are left-padded to nine digits, e.g. 1234567 becomes "001234567".
            vValor(2) = vValor(2).ToString.PadLeft(9, "0")

            vValor(3) = BitToInt(strBit, nPos, vPos(3))
            nPos = nPos + vPos(3)

            vValor(4) = BitToInt(strBit, nPos, vPos(4))
            nPos = nPos + vPos(4)
            vValor(4) = vValor(4).ToString.PadLeft(9, "0")

            vValor(5) = BitToInt(strBit, nPos, vPos(5))
            nPos = nPos + vPos(5)

            ' Mirar si está completa
            If strBit.Length >= 104 Then
                ' The nested Try keeps a short or bad optional pair from failing the whole
                ' message.
                Try
                    vValor(6) = BitToInt(strBit, nPos, vPos(6))
                    nPos = nPos + vPos(6)
                    vValor(6) = vValor(6).ToString.PadLeft(9, "0")

                    vValor(7) = BitToInt(strBit, nPos, vPos(7))
                    nPos = nPos + vPos(7)
                Catch ex As Exception

                End Try
            End If

            ' Each further destination pair is read only when the bit string reaches its length
            ' (104, 136, 168: steps of 32 bits). A failing read is swallowed, so the rest of that
            ' pair stays empty.
            If strBit.Length >= 136 Then
                Try
                    vValor(8) = BitToInt(strBit, nPos, vPos(8))
                    nPos = nPos + vPos(8)
                    vValor(8) = vValor(8).ToString.PadLeft(9, "0")

                    vValor(9) = BitToInt(strBit, nPos, vPos(9))
                    nPos = nPos + vPos(9)
                Catch ex As Exception

                End Try
            End If

            If strBit.Length >= 168 Then
                Try
                    vValor(10) = BitToInt(strBit, nPos, vPos(10))
                    nPos = nPos + vPos(10)
                    vValor(10) = vValor(10).ToString.PadLeft(9, "0")

                    vValor(11) = BitToInt(strBit, nPos, vPos(11))
                    nPos = nPos + vPos(11)
                Catch ex As Exception

                End Try
            End If

            ' Establece el comportamiento de cada elemento
            Dim i As Integer
            For i = 0 To vResaltado.Length - 1
                vResaltado(i) = True
            Next i

            Incluir_Nombre(vTextos, vValor, vDato, vValor(2), 3, Nothing)
            Procesar_Trama_NMEA(strNMEA, vTextos, vValor, vDato, strBit.Length)
            Abrir_Ventana_Detalles(nFila, vTextos, vValor, vDato, vResaltado, AbrirVentana, strTitulo, False)

            ' An empty string means the message was decoded and shown.
            Return ""
        Catch ex As Exception
            ' With the window open, errors go to a message box and "" is returned; otherwise the
            ' error text is returned.
            If AbrirVentana = True Then
                MsgBox(ex.Message, MsgBoxStyle.Critical)
            Else
                Return ex.Message
            End If
            Return ""
        End Try
    End Function
#End Region
End Module
End Namespace
