<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Namespace BraviZa.Tests
''' <summary>
''' Lo que comparten las pruebas: la ventana principal en pantalla (sin comprobar
''' actualizaciones, que abriría un mensaje) y los textos de bits con valores conocidos.
''' </summary>
Public Module Ayudante

    Public Function Formulario() As Form1
        My.Settings.ActualizacionAuto = False
        Dim Ventana As Form1 = My.Forms.Form1
        If Not Ventana.Visible Then Ventana.Show()
        Application.DoEvents()
        Return Ventana
    End Function

    ''' <summary>
    ''' Form1 en pantalla con una sola fila en dgvResumen (Abrir_Ventana_Detalles lee su fecha) y
    ''' el texto del modo silencioso vacío.
    ''' </summary>
    Public Sub PrepararFila()
        Dim Ventana As Form1 = Formulario()
        Ventana.dgvResumen.Rows.Clear()
        Ventana.dgvResumen.Rows.Add(1, "2026-12-15 10:00:00")
        mvarTextoCompletoProcesado = ""
    End Sub

    ''' <summary>
    ''' El valor en Ancho bits (complemento a dos si es negativo).
    ''' </summary>
    Public Function Bits(Valor As Long, Ancho As Integer) As String
        Dim Texto As String = Convert.ToString(Valor, 2).PadLeft(Ancho, "0"c)
        Return Texto.Substring(Texto.Length - Ancho)
    End Function

    ''' <summary>
    ''' Bombea los mensajes de la ventana hasta que se cumple la condición o pasa el plazo.
    ''' </summary>
    Public Sub Esperar(Condicion As Func(Of Boolean), Optional MiliSegundos As Integer = 5000)
        Dim Limite As Date = Now.AddMilliseconds(MiliSegundos)
        While Not Condicion() AndAlso Now < Limite
            Application.DoEvents()
            Threading.Thread.Sleep(10)
        End While
    End Sub

    ''' <summary>
    ''' Los textos de los mensajes (MsgBox) que abre la acción, cerrados al aparecer. Lee el campo
    ''' msgbox_text del formulario de mensajes de Mono.
    ''' </summary>
    Public Function Mensajes(Accion As Action) As String()
        Dim Textos As New List(Of String)
        Using Reloj As New Timer With {.Interval = 100}
            AddHandler Reloj.Tick,
                Sub()
                    For Each f As Form In Application.OpenForms.Cast(Of Form)().Where(Function(v) v.GetType().Name = "MessageBoxForm").ToList()
                        Textos.Add(CStr(f.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(f)))
                        f.Close()
                    Next
                End Sub
            Reloj.Start()
            Accion()
        End Using
        Return Textos.ToArray()
    End Function

    ''' <summary>
    ''' Texto AIS de seis bits, rellenado con "@" hasta Caracteres.
    ''' </summary>
    Public Function Texto6(Texto As String, Caracteres As Integer) As String
        Dim Resultado As String = ""
        For Each c As Char In Texto.PadRight(Caracteres, "@"c)
            Resultado &= Bits(AscW(c) Mod 64, 6)
        Next
        Return Resultado
    End Function

    ''' <summary>
    ''' Las sentencias !AIVDM (blindaje, bits de relleno y checksum) que llevan esos bits en
    ''' NumPartes partes.
    ''' </summary>
    Public Function Sentencias(TextoBits As String, Optional NumPartes As Integer = 1, Optional Secuencia As String = "") As String()
        Dim Relleno As Integer = (6 - TextoBits.Length Mod 6) Mod 6
        TextoBits &= New String("0"c, Relleno)
        Dim Payload As String = ""
        For i As Integer = 0 To TextoBits.Length - 6 Step 6
            Dim Valor As Integer = Convert.ToInt32(TextoBits.Substring(i, 6), 2) + 48
            Payload &= ChrW(If(Valor > 87, Valor + 8, Valor))
        Next
        Dim Largo As Integer = CInt(Math.Ceiling(Payload.Length / NumPartes))
        Dim Resultado(NumPartes - 1) As String
        For i As Integer = 0 To NumPartes - 1
            Dim Cuerpo As String = "AIVDM," & NumPartes & "," & (i + 1) & "," & Secuencia & ",A," &
                Payload.Substring(i * Largo, Math.Min(Largo, Payload.Length - i * Largo)) & "," & If(i = NumPartes - 1, Relleno, 0)
            Resultado(i) = "!" & Cuerpo & "*" & Suma(Cuerpo)
        Next
        Return Resultado
    End Function

    ''' <summary>
    ''' XOR de los caracteres, en dos dígitos hexadecimales.
    ''' </summary>
    Public Function Suma(Texto As String) As String
        Dim Valor As Integer = 0
        For Each c As Char In Texto
            Valor = Valor Xor AscW(c)
        Next
        Return Valor.ToString("X2")
    End Function

    ''' <summary>
    ''' Cabecera de 88 bits de un mensaje 6: tipo, repetición 0, origen, secuencia 1, destino,
    ''' retransmisión 0, reserva 0, DAC y FI.
    ''' </summary>
    Public Function Cabecera6(MMSI As Long, DAC As Integer, FI As Integer) As String
        Return Bits(6, 6) & Bits(0, 2) & Bits(MMSI, 30) & Bits(1, 2) & Bits(2570000, 30) &
               Bits(0, 1) & Bits(0, 1) & Bits(DAC, 10) & Bits(FI, 6)
    End Function

End Module
End Namespace
