Imports System.Linq
Imports System.Web.Script.Serialization

Namespace BraviZa
''' <summary>
''' A value passes if it matches any single entry, any range or any pattern. With no filters
''' defined, every value is rejected.
''' </summary>
Public Class clsFiltroMMSI
    ''' <summary>
    ''' Representa un rango de MMSI (inclusivo)
    ''' </summary>
    Private Class RangoMMSI
        ''' <summary>
        ''' Only AñadirRangoMMSI creates these, so MMSImin ≤ MMSImax always holds.
        ''' </summary>
        Public MMSImin As Long
        Public MMSImax As Long

        Public Sub New(min As Long, max As Long)
            MMSImin = min
            MMSImax = max
        End Sub
    End Class

    Private mRangos As New List(Of RangoMMSI)
    Private mComodines As New List(Of String)
    Private mListaMMSI As New HashSet(Of String)

    ''' <summary>
    ''' Añadir un filtro de rango de MMSI
    ''' </summary>
    ''' <param name="MMSIMin">MMSI mínimo del rango</param>
    ''' <param name="MMSIMax">MMSI máximo del rango</param>
    Public Sub AñadirRangoMMSI(MMSIMin As Long, MMSIMax As Long)
        ' Reversed bounds are swapped, so (300, 200) is stored as 200–300. Overlapping or repeated
        ' ranges are kept as separate entries.
        If MMSIMin > MMSIMax Then
            Dim aux = MMSIMin
            MMSIMin = MMSIMax
            MMSIMax = aux
        End If
        mRangos.Add(New RangoMMSI(MMSIMin, MMSIMax))
    End Sub

    ''' <summary>
    ''' Añadir un patrón de filtro con comodines para un solo MMSI
    ''' Ejemplo: "008*65" cumpliría con "008165" y "008765", entre otros.
    ''' </summary>
    ''' <param name="Patron">Patrón de comodines</param>
    Public Sub AñadirComodinMMSI(Patron As String)
        If Not String.IsNullOrWhiteSpace(Patron) Then
            Patron = Patron.Trim()
            ' Patterns go into a list, so repeats are kept. Single entries go into a set, where
            ' repeats collapse.
            mComodines.Add(Patron)
        End If
    End Sub

    ''' <summary>
    ''' Añadir un MMSI individual de la lista blanca de MMSI
    ''' </summary>
    ''' <param name="MMSI">MMSI a añadir</param>
    Public Sub AñadirMMSI(MMSI As String)
        If Not String.IsNullOrWhiteSpace(MMSI) Then
            MMSI = MMSI.Trim()
            mListaMMSI.Add(MMSI)
        End If
    End Sub

    ''' <summary>
    ''' Añadir una colección de MMSI individuales de la lista blanca de MMSI
    ''' </summary>
    ''' <param name="MMSI">Colección de MMSI a añadir</param>
    Public Sub AñadirMMSI(MMSI As IEnumerable(Of String))
        If MMSI Is Nothing Then Return
        For Each mmsi1 In MMSI
            If Not String.IsNullOrWhiteSpace(mmsi1) Then
                mListaMMSI.Add(mmsi1.Trim())
            End If
        Next
    End Sub

    ''' <summary>
    ''' Chequear si el MMSI cumple el filtro
    ''' </summary>
    ''' <param name="MMSIin">MMSI a chequear</param>
    ''' <returns>True si cumple alguno de los filtros definidos</returns>
    Public Function CumpleFiltroMMSI(MMSIin As String) As Boolean
        If String.IsNullOrWhiteSpace(MMSIin) Then Return False
        ' This trim mirrors the trim done on insert, so surrounding spaces never affect a match.
        MMSIin = MMSIin.Trim()

        ' 1. Chequear primero lista blanca
        '    Un solo MMSI en la lista blanca deja pasar el dato
        If mListaMMSI.Count > 0 AndAlso mListaMMSI.Contains(MMSIin) Then
            Return True
        End If

        ' 2. Chequear rangos de MMSI
        Dim mmsiNum As Long
        If mRangos.Count > 0 Then
            ' Ranges compare numerically but the whitelist compares exact text, so "012345678"
            ' falls in the range 12345678–12345678 yet does not match the entry "12345678".
            ' Non-numeric input skips the ranges and is still checked against the patterns.
            If Long.TryParse(MMSIin, mmsiNum) Then
                For Each r In mRangos
                    If mmsiNum >= r.MMSImin AndAlso mmsiNum <= r.MMSImax Then
                        Return True
                    End If
                Next
            End If
        End If

        ' 3. Chequear los comodines
        If mComodines.Count > 0 Then
            For Each c In mComodines
                ' El patrón y el MMSI deben de ser de la misma longitud
                If CumpleComodin(MMSIin, c) Then
                    Return True
                End If
            Next
        End If

        ' 4. El MMSI no cumple el filtro
        Return False
    End Function
    ''' <summary>
    ''' Comprueba si un MMSI cumple con un patrón basado en comodines
    ''' </summary>
    ''' <param name="MMSI">El valor MMSI que se va a comprobar</param>
    ''' <param name="Patron">El patrón de comodines para comparar</param>
    ''' <returns>True si el patrón coincide, False en caso contrario</returns>
    Private Function CumpleComodin(MMSI As String, Patron As String) As Boolean
        ' Los patrones de comodines y los MMSI deben de ser de la misma longitud
        If MMSI.Length <> Patron.Length Then
            Return False
        End If

        ' Evaluar la coincidencia carácter por carácter
        For i = 0 To Patron.Length - 1
            ' El comodín "*" coincide con cualquier carácter
            If Patron(i) = "*"c Then
                Continue For
            End If

            ' Los caracteres deben coincidir exactamente
            If MMSI(i) <> Patron(i) Then
                Return False
            End If
        Next

        Return True
    End Function

    ''' <summary>
    ''' Limpiar el filtro
    ''' </summary>
    Public Sub Limpiar()
        mRangos.Clear()
        mComodines.Clear()
        mListaMMSI.Clear()
    End Sub

    ''' <summary>
    ''' La propiedad sólo vale True si hay algún filtro definido
    ''' </summary>
    Public ReadOnly Property TieneFiltros As Boolean
        Get
            Return mRangos.Count > 0 OrElse mComodines.Count > 0 OrElse mListaMMSI.Count > 0
        End Get
    End Property

    ''' <summary>
    ''' Obtener el número de rangos de MMSI en el filtro
    ''' </summary>
    Public ReadOnly Property NumeroRangos As Integer
        Get
            Return mRangos.Count
        End Get
    End Property

    ''' <summary>
    ''' Obtener el número de comodines de MMSI en el filtro
    ''' </summary>
    Public ReadOnly Property NumeroComodines As Integer
        Get
            Return mComodines.Count
        End Get
    End Property

    ''' <summary>
    ''' Obtener el número de MMSI individuales en la lista blanca
    ''' </summary>
    Public ReadOnly Property NumeroMMSI As Integer
        Get
            Return mListaMMSI.Count
        End Get
    End Property

    #Region "Guardar y cargar filtros"

    ''' <summary>
    ''' Guardar filtros en My Settings
    ''' </summary>
    Public Sub GuardarEnMySettings()
        Try
            ' Crear una cadena JSON con todos los filtros
            Dim datos = New Dictionary(Of String, Object)

            ' Guardar rangos como pares
            Dim rangosData = New List(Of Object)
            For Each rango In mRangos
                Dim rangoItem = New Dictionary(Of String, Object)
                rangoItem("MMSIMin") = rango.MMSImin
                rangoItem("MMSIMax") = rango.MMSImax
                rangosData.Add(rangoItem)
            Next
            datos("Rangos") = rangosData

            ' Guardar comodines y MMSI individuales.
            datos("Comodines") = mComodines.ToList()
            datos("ListaMMSI") = mListaMMSI.ToList()

            ' Convertir a JSON y guardar en My Settings
            Dim serializer = New JavaScriptSerializer()
            ' The keys Rangos, MMSIMin, MMSIMax, Comodines and ListaMMSI must stay in step with
            ' CargarDesdeMySettings.
            My.Settings.CadenaMMSI = serializer.Serialize(datos)
            My.Settings.Save()
        Catch ex As Exception
            MsgBox("Error saving MMSI filters: " & ex.Message, MsgBoxStyle.Exclamation)
        End Try
    End Sub

    ''' <summary>
    ''' Cargar filtros desde My Settings
    ''' </summary>
    Public Sub CargarDesdeMySettings()
        ' Any failure, including a malformed setting, leaves the filter empty rather than partly
        ' loaded.
        Try
            ' Limpiar filtros actuales
            Limpiar()

            ' Si no hay datos guardados, salir
            If String.IsNullOrWhiteSpace(My.Settings.CadenaMMSI) Then
                ' Limpiar has already run, so a missing setting leaves the filter empty.
                Return
            End If

            ' Deserializar JSON
            Dim serializer = New JavaScriptSerializer()
            Dim datos = serializer.Deserialize(Of Dictionary(Of String, Object))(My.Settings.CadenaMMSI)

            ' Cargar rangos
            If datos.ContainsKey("Rangos") Then
                ' JavaScriptSerializer returns JSON arrays as ArrayList and objects as
                ' Dictionary(Of String, Object). Any other stored shape throws, and the Catch
                ' clears everything.
                Dim rangosData = CType(datos("Rangos"), ArrayList)
                For Each item In rangosData
                    Dim itemDict = CType(item, Dictionary(Of String, Object))
                    ' Numbers come back as Integer, Long or Decimal depending on their size, so
                    ' Convert.ToInt64 normalises them.
                    Dim mmsiMin = Convert.ToInt64(itemDict("MMSIMin"))
                    Dim mmsiMax = Convert.ToInt64(itemDict("MMSIMax"))
                    ' Loading through the Añadir methods re-applies bound ordering, trimming and
                    ' blank filtering to the stored data.
                    AñadirRangoMMSI(mmsiMin, mmsiMax)
                Next
            End If

            ' Cargar comodines
            If datos.ContainsKey("Comodines") Then
                Dim comodinesData = CType(datos("Comodines"), ArrayList)
                For Each item In comodinesData
                    Dim patron = Convert.ToString(item)
                    AñadirComodinMMSI(patron)
                Next
            End If

            ' Cargar MMSI individuales
            If datos.ContainsKey("ListaMMSI") Then
                Dim listaIndividualesData = CType(datos("ListaMMSI"), ArrayList)
                For Each item In listaIndividualesData
                    Dim mmsi1 = Convert.ToString(item)
                    AñadirMMSI(mmsi1)
                Next
            End If
        Catch ex As Exception
            ' En caso de error, limpiar la lista
            Limpiar()
            MsgBox("Error loading MMSI filters: " & ex.Message, MsgBoxStyle.Exclamation)
        End Try
    End Sub

    ''' <summary>
    ''' Obtener una lista de cadenas que representan los filtros actuales
    ''' </summary>
    Public Function ObtenerFiltrosTexto() As List(Of String)
        Try
            ' The order here (ranges, then patterns, then single entries) is the index scheme that
            ' EliminarFiltro decodes.
            Dim resultado As New List(Of String)()

            ' Añadir rangos con formato "MMSIMin - MMSIMax"
            For Each rango In mRangos
                ' Values are padded to nine digits, so 2190000 shows as "002190000"; longer values
                ' print in full.
                resultado.Add(rango.MMSImin.ToString("000000000") & " - " & rango.MMSImax.ToString("000000000"))
            Next

            ' Añadir comodines tal como están
            For Each comodin In mComodines
                resultado.Add(comodin)
            Next

            ' Añadir MMSIs individuales tal como están
            For Each mmsi1 In mListaMMSI
                resultado.Add(mmsi1)
            Next

            Return resultado
        Catch ex As Exception
            ' En caso de error, devolver Nothing
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Eliminar un filtro específico por índice
    ''' </summary>
    Public Sub EliminarFiltro(Indice As Integer)
        ' El índice pertenece a la vista de la lista de filtros, que muestra:
        '    1. Todos los rangos,
        '    2. Todos los comodines,
        '    3. Todos los MMSI individuales

        If Indice < 0 Then
            Return
        End If

        ' ¿Índice dentro de los rangos?
        If Indice < mRangos.Count Then
            mRangos.RemoveAt(Indice)
            Return
        End If
        ' Indices follow the order used by ObtenerFiltrosTexto. With 2 ranges and 1 pattern, index
        ' 3 becomes 1 here and then 0, the first single entry.
        Indice -= mRangos.Count

        ' ¿Índice dentro de los comodines?
        If Indice < mComodines.Count Then
            mComodines.RemoveAt(Indice)
            Return
        End If
        Indice -= mComodines.Count

        ' ¿Índice dentro de los MMSI individuales?
        If Indice < mListaMMSI.Count Then
            ' Eliminar el MMSI individual en el índice dado del HashSet
            Dim mmsiToRemove As String = Nothing
            Dim counter As Integer = 0

            ' A HashSet has no index, so the position is counted in the set's enumeration order.
            ' That is the order ObtenerFiltrosTexto listed, provided the set is not modified
            ' between the two calls.
            For Each mmsi In mListaMMSI
                If counter = Indice Then
                    mmsiToRemove = mmsi
                    Exit For
                End If
                counter += 1
            Next

            If mmsiToRemove IsNot Nothing Then
                mListaMMSI.Remove(mmsiToRemove)
            End If
            Return
        End If

        ' Fuera de rango
    End Sub

    #End Region

End Class
End Namespace
