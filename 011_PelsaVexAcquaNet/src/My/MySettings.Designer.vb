Option Strict On
Option Explicit On


Namespace My

    ' The library's settings: the language item's Click saves them (My.MySettings.Default.Save).
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.VisualStudio.Editors.SettingsDesigner.SettingsSingleFileGenerator", "14.0.0.0"),  _
     Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Partial Friend NotInheritable Class MySettings
        Inherits Global.System.Configuration.ApplicationSettingsBase

        Private Shared defaultInstance As MySettings = CType(Global.System.Configuration.ApplicationSettingsBase.Synchronized(New MySettings()),MySettings)

        Public Shared ReadOnly Property [Default]() As MySettings
            Get
                Return defaultInstance
            End Get
        End Property

        ''' <summary>
        ''' The language chosen in the Idioma menu (AcqIdioma: 0 Portuguese, 1 English, 2 Spanish),
        ''' kept for the user between runs; AcqInicia starts with it.
        ''' </summary>
        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("0")>
        Public Property Idioma() As Integer
            Get
                Return CType(Me("Idioma"), Integer)
            End Get
            Set
                Me("Idioma") = Value
            End Set
        End Property
    End Class
End Namespace
