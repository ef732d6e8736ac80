Imports System.Configuration

Namespace Global
    ''' <summary>The program's settings (My.Settings): where the shop's database is and how to sign in to it.</summary>
    Public NotInheritable Class AppSettings
        Inherits ApplicationSettingsBase

        ''' <summary>
        ''' One instance for the whole program, wrapped by Synchronized so that reads from several
        ''' threads go through one lock.
        ''' </summary>
        Public Shared ReadOnly Property [Default] As AppSettings = CType(Synchronized(New AppSettings()), AppSettings)

        ''' <summary>
        ''' Application-scoped settings are read-only at run time; each comes from the configuration
        ''' file, or from its default value when the file has none.
        ''' </summary>
        <ApplicationScopedSetting(), DefaultSettingValue("localhost")>
        Public ReadOnly Property DbServer As String
            Get
                Return CStr(Me("DbServer"))
            End Get
        End Property

        <ApplicationScopedSetting(), DefaultSettingValue("3306")>
        Public ReadOnly Property DbPort As Integer
            Get
                ' CInt turns the stored text into a number, e.g. "3306" into 3306; text that is
                ' not a number throws here.
                Return CInt(Me("DbPort"))
            End Get
        End Property

        <ApplicationScopedSetting(), DefaultSettingValue("pespos")>
        Public ReadOnly Property DbName As String
            Get
                Return CStr(Me("DbName"))
            End Get
        End Property

        <ApplicationScopedSetting(), DefaultSettingValue("pespos")>
        Public ReadOnly Property DbUser As String
            Get
                Return CStr(Me("DbUser"))
            End Get
        End Property

        ''' <summary>
        ''' CustomerForm_Load reads this with the other four database settings to build the
        ''' connection string.
        ''' </summary>
        <ApplicationScopedSetting(), DefaultSettingValue("pespos")>
        Public ReadOnly Property DbPassword As String
            Get
                Return CStr(Me("DbPassword"))
            End Get
        End Property
    End Class
End Namespace
