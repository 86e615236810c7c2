'------------------------------------------------------------------------------
' My.Settings: the user settings of the program, with the defaults of Settings.settings and
' App.config. They are stored per user (under ~/.local/share on Linux).
'------------------------------------------------------------------------------

Option Strict On
Option Explicit On

Namespace My

    <Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute()>
    Partial Friend NotInheritable Class MySettings
        Inherits Global.System.Configuration.ApplicationSettingsBase

        Private Shared defaultInstance As MySettings = CType(Global.System.Configuration.ApplicationSettingsBase.Synchronized(New MySettings()), MySettings)

        Public Shared ReadOnly Property [Default]() As MySettings
            Get
                Return defaultInstance
            End Get
        End Property

        ''' <summary>
        ''' Mono writes a setting that still holds its default as an empty value, so a setting whose
        ''' default is not empty (URLActualizaciones) would read back empty after the first Save.
        ''' Assigning each value to itself before saving makes Mono write it as it is (tried here).
        ''' </summary>
        Private Sub MySettings_SettingsSaving(sender As Object, e As Global.System.ComponentModel.CancelEventArgs) Handles MyBase.SettingsSaving
            For Each Propiedad As Global.System.Configuration.SettingsProperty In Me.Properties
                Me(Propiedad.Name) = Me(Propiedad.Name)
            Next
        End Sub

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("True")>
        Public Property ActualizacionAuto() As Boolean
            Get
                Return CType(Me("ActualizacionAuto"), Boolean)
            End Get
            Set
                Me("ActualizacionAuto") = Value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("0")>
        Public Property OpcionConexion() As Integer
            Get
                Return CType(Me("OpcionConexion"), Integer)
            End Get
            Set
                Me("OpcionConexion") = Value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property CadenaConexionTCP() As String
            Get
                Return CType(Me("CadenaConexionTCP"), String)
            End Get
            Set
                Me("CadenaConexionTCP") = Value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property CadenaConexionCOM() As String
            Get
                Return CType(Me("CadenaConexionCOM"), String)
            End Get
            Set
                Me("CadenaConexionCOM") = Value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property OpcionesFiltros() As String
            Get
                Return CType(Me("OpcionesFiltros"), String)
            End Get
            Set
                Me("OpcionesFiltros") = Value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property OpcionesChecks() As String
            Get
                Return CType(Me("OpcionesChecks"), String)
            End Get
            Set
                Me("OpcionesChecks") = Value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("False")>
        Public Property chkFiltrarMMSI() As Boolean
            Get
                Return CType(Me("chkFiltrarMMSI"), Boolean)
            End Get
            Set
                Me("chkFiltrarMMSI") = Value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property CadenaMMSI() As String
            Get
                Return CType(Me("CadenaMMSI"), String)
            End Get
            Set
                Me("CadenaMMSI") = Value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("https://autoupdate.example/DAIS/ESTABLE/")>
        Public Property URLActualizaciones() As String
            Get
                Return CType(Me("URLActualizaciones"), String)
            End Get
            Set
                Me("URLActualizaciones") = Value
            End Set
        End Property
    End Class

    <Global.Microsoft.VisualBasic.HideModuleNameAttribute()>
    Friend Module MySettingsProperty

        Friend ReadOnly Property Settings() As Global.My.MySettings
            Get
                Return Global.My.MySettings.Default
            End Get
        End Property
    End Module
End Namespace
