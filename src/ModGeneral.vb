Namespace BraviZa
''' <summary>
''' Conversiones de bits comunes a todos los decodificadores AIS: el texto de seis bits, los
''' enteros con y sin signo, la carga útil NMEA y la hora de la cabecera TelsaRex.
''' </summary>
Public Module ModGeneral

    ''' <summary>
    ''' Texto binario de seis bits ("000001") a su carácter AIS ("A"): los valores 0 a 31 son "@"
    ''' a "_" y los valores 32 a 63 son " " a "?".
    ''' </summary>
    Public ReadOnly lstSixBitToAsc As Dictionary(Of String, String) = CrearTablaSixBit()

    Private Function CrearTablaSixBit() As Dictionary(Of String, String)
        Dim Tabla As New Dictionary(Of String, String)
        For Valor As Integer = 0 To 63
            Tabla.Add(Convert.ToString(Valor, 2).PadLeft(6, "0"c), Chr(If(Valor < 32, Valor + 64, Valor)))
        Next
        Return Tabla
    End Function

    ''' <summary>
    ''' Valor sin signo de los Longitud bits que empiezan en Inicio (desde 0). Lanza una excepción
    ''' cuando el tramo pasa del final del texto: los decodificadores cuentan con ello.
    ''' </summary>
    Public Function BitToInt(ByVal Bits As String, ByVal Inicio As Integer, ByVal Longitud As Integer) As Long
        Dim Tramo As String = Bits.Substring(Inicio, Longitud)
        Dim Valor As Long = 0
        For Each c As Char In Tramo
            Valor = Valor * 2 + If(c = "1"c, 1, 0)
        Next
        Return Valor
    End Function

    ''' <summary>
    ''' El mismo tramo leído en complemento a dos (las temperaturas del mensaje 8).
    ''' </summary>
    Public Function BitToInt_Signo(ByVal Bits As String, ByVal Inicio As Integer, ByVal Longitud As Integer) As Long
        Dim Valor As Long = BitToInt(Bits, Inicio, Longitud)
        If Longitud > 0 AndAlso Bits(Inicio) = "1"c Then
            Valor -= CLng(2 ^ Longitud)
        End If
        Return Valor
    End Function

    ''' <summary>
    ''' Hora Unix (segundos) del campo c: de una cabecera TelsaRex, como fecha UTC.
    ''' </summary>
    Public Function TimeStampToDateTime(ByVal TimeStamp As String) As Date
        Dim Segundos As Double = Double.Parse(TimeStamp.Trim(), Globalization.CultureInfo.InvariantCulture)
        Return New Date(1970, 1, 1, 0, 0, 0, DateTimeKind.Utc).AddSeconds(Segundos)
    End Function

    ''' <summary>
    ''' Convierte los caracteres blindados de la carga útil NMEA en el texto de bits que leen los
    ''' decodificadores; los BitsRelleno del final de la última parte se quitan.
    ''' </summary>
    Public Function PayloadToBits(ByVal Payload As String, Optional ByVal BitsRelleno As Integer = 0) As String
        Dim Resultado As New System.Text.StringBuilder(Payload.Length * 6)
        For Each c As Char In Payload
            Dim Valor As Integer = AscW(c) - 48
            If Valor > 40 Then Valor -= 8
            If Valor < 0 OrElse Valor > 63 Then
                Throw New FormatException("Wrong payload character: " & c)
            End If
            Resultado.Append(Convert.ToString(Valor, 2).PadLeft(6, "0"c))
        Next
        If BitsRelleno > 0 AndAlso BitsRelleno <= Resultado.Length Then
            Resultado.Length -= BitsRelleno
        End If
        Return Resultado.ToString()
    End Function

    ''' <summary>
    ''' Número de ventanas de detalle (frmInfoTrama) abiertas.
    ''' </summary>
    Public Function Contador_Formularios_Detail() As Integer
        Dim Contador As Integer = 0
        For Each Formulario As Form In My.Application.OpenForms
            If Formulario.Name = "frmInfoTrama" Then
                Contador += 1
            End If
        Next
        Return Contador
    End Function

End Module
End Namespace
