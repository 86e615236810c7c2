Namespace BraviZa.Tests
''' <summary>
''' MSG 6 DAC 1 FI 50 (TelsaRex SID 0 to 5): a frame of the layout's full length, built field by
''' field with known values, decodes through Mostrar_Detalles_Trama in its silent mode.
''' </summary>
Public Class MensajesTelsaRexTests

    ''' <summary>
    ''' The 96-bit header: the type-6 header with DAC 1, FI 50, and the 8-bit SID.
    ''' </summary>
    Private Function Cabecera(Sid As Integer) As String
        Return Cabecera6(224123456, 1, 50) & Bits(Sid, 8)
    End Function

    ''' <summary>
    ''' Each pair is {value, width}; the fields are joined in order after the header.
    ''' </summary>
    Private Function Trama(Sid As Integer, Campos As Long(,)) As String
        Dim Texto As String = Cabecera(Sid)
        For i As Integer = 0 To Campos.GetLength(0) - 1
            Texto &= Bits(Campos(i, 0), CInt(Campos(i, 1)))
        Next
        Return Texto
    End Function

    Private Sub Decodifica(Sid As Integer, Bitstr As String, Longitud As Integer, ParamArray Esperado() As String)
        Assert.Equal(Longitud, Bitstr.Length)
        PrepararFila()
        Assert.Equal("", Mostrar_Detalles_Trama(1, 6, "!AIVDM,1,1,,A,0,0*00", Bitstr, False, 1, 50, Sid))
        For Each Linea As String In Esperado
            Assert.Contains(Linea, mvarTextoCompletoProcesado)
        Next
    End Sub

    <Fact>
    Public Sub TelsaRex_SID3_SID4_SID5_Decodifican_Sus_Valores()
        ' Longitude 2.5° (1 500 000) and latitude 40.5° (24 300 000) in 1/10000 minute.
        ' SID 3 (MF36): AIS internal voltage raw 240 = 12.00 V, remote command index 17.
        Dim Sid3 As String = Trama(3, New Long(,) {{1500000, 28}, {24300000, 27},
            {240, 10}, {250, 10}, {30, 10}, {45, 10}, {20, 10}, {50, 10}, {125, 10}, {2, 2},
            {9, 5}, {0, 12}, {1, 4}, {260, 10}, {40, 10}, {60, 10}, {1, 2}, {0, 8}, {15, 10},
            {0, 1}, {0, 2}, {17, 8}, {0, 1}, {1, 1}})
        Decodifica(3, Sid3, 307, "AIS internal voltage (V)  " & FormatNumber(12, 2) & "  ",
                   "Internal temperature (ºC)  25  ", "Remote command index  17  ")

        ' SID 4 (MF20): lantern battery voltage in hundredths, 1250 = 12.50 V; CEVNI mode 1.
        Dim Sid4 As String = Trama(4, New Long(,) {{0, 8}, {0, 8}, {1500000, 28}, {24300000, 27},
            {0, 8}, {0, 8}, {0, 8}, {0, 8}, {0, 8}, {240, 10}, {1250, 12}, {35, 12}, {10, 12},
            {11, 12}, {12, 12}, {13, 12}, {80, 12}, {3456, 16}, {125, 10}, {7, 8}, {5, 8},
            {9, 5}, {0, 16}, {0, 16}, {0, 8}, {4, 4}, {33, 8}, {0, 1}, {1, 1}})
        Decodifica(4, Sid4, 402, "Lantern battery voltage (V)  " & FormatNumber(12.5, 2) & "  ",
                   "Telecommand identification  33  ", "Buoyage mode (IALA/CEVNI)  1  ")

        ' SID 5 (MMB02): battery voltage raw 250 = 12.50 V, temperature raw 55 = 25 ºC.
        Dim Sid5 As String = Trama(5, New Long(,) {{1500000, 28}, {24300000, 27},
            {240, 10}, {250, 10}, {1, 10}, {2, 10}, {3, 10}, {4, 10}, {5, 10}, {6, 10}, {7, 10},
            {455, 10}, {123, 10}, {45, 10}, {100, 10}, {55, 8}, {125, 8}, {9, 5}, {0, 16},
            {0, 8}, {0, 8}, {0, 12}, {0, 1}, {0, 2}, {200, 8}})
        Decodifica(5, Sid5, 357, "MMB02 battery voltage (V)  " & FormatNumber(12.5, 2) & "  ",
                   "Internal temperature (ºC)  25  ", "Remote command index  200  ")
    End Sub

End Class
End Namespace
