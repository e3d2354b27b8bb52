'------------------------------------------------------------------------------
' Configuración de AutorizaNET (My.Settings), leída del app.config del programa.
'------------------------------------------------------------------------------
Option Strict On
Option Explicit On

Namespace My

    <Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute(),
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.VisualStudio.Editors.SettingsDesigner.SettingsSingleFileGenerator", "17.0.0.0"),
     Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>
    Partial Friend NotInheritable Class MySettings
        Inherits Global.System.Configuration.ApplicationSettingsBase

        Private Shared defaultInstance As MySettings = CType(Global.System.Configuration.ApplicationSettingsBase.Synchronized(New MySettings()), MySettings)

        Public Shared ReadOnly Property [Default]() As MySettings
            Get
                Return defaultInstance
            End Get
        End Property

        ''' <summary>Cadena de conexión a la base de datos del ERP.</summary>
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("Data Source=127.0.0.1,14330;Initial Catalog=ERP;User ID=sa;Password=sa")>
        Public ReadOnly Property ConnectionString() As String
            Get
                Return CType(Me("ConnectionString"), String)
            End Get
        End Property

        ''' <summary>Cadena de conexión a la base de datos de seguridad del ERP (usuarios, grupos y puestos).</summary>
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("Data Source=127.0.0.1,14330;Initial Catalog=ERP_PASS;User ID=sa;Password=sa")>
        Public ReadOnly Property ConnectionStringPass() As String
            Get
                Return CType(Me("ConnectionStringPass"), String)
            End Get
        End Property

        ''' <summary>Login del usuario del ERP que corre el programa.</summary>
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("ADMIN")>
        Public ReadOnly Property Login() As String
            Get
                Return CType(Me("Login"), String)
            End Get
        End Property
    End Class

    <Global.Microsoft.VisualBasic.HideModuleNameAttribute(),
     Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute()>
    Friend Module MySettingsProperty

        <Global.System.ComponentModel.Design.HelpKeywordAttribute("My.Settings")>
        Friend ReadOnly Property Settings() As Global.LORVAVEX.MINETRA.Satelites.AutorizaNET.Forms.My.MySettings
            Get
                Return Global.LORVAVEX.MINETRA.Satelites.AutorizaNET.Forms.My.MySettings.Default
            End Get
        End Property
    End Module
End Namespace
