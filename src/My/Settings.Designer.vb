Option Strict On
Option Explicit On


Namespace My

    <Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.VisualStudio.Editors.SettingsDesigner.SettingsSingleFileGenerator", "16.10.0.0"),  _
     Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Partial Friend NotInheritable Class MySettings
        Inherits Global.System.Configuration.ApplicationSettingsBase
        
        Private Shared defaultInstance As MySettings = CType(Global.System.Configuration.ApplicationSettingsBase.Synchronized(New MySettings()),MySettings)
        
        Public Shared ReadOnly Property [Default]() As MySettings
            Get
                Return defaultInstance
            End Get
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("82001-00000000-00")>  _
        Public Property ProgrammSeriennummer() As String
            Get
                Return CType(Me("ProgrammSeriennummer"),String)
            End Get
            Set
                Me("ProgrammSeriennummer") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("YOUR_MOBILE_ACTIVATION_CODE")>  _
        Public Property Mobilaktivierung() As String
            Get
                Return CType(Me("Mobilaktivierung"),String)
            End Get
            Set
                Me("Mobilaktivierung") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("630")>  _
        Public Property BenutzerPanelHeight() As Integer
            Get
                Return CType(Me("BenutzerPanelHeight"),Integer)
            End Get
            Set
                Me("BenutzerPanelHeight") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property EFSTA_active() As Boolean
            Get
                Return CType(Me("EFSTA_active"),Boolean)
            End Get
            Set
                Me("EFSTA_active") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("")>  _
        Public Property EFSTA_Kassennummer() As String
            Get
                Return CType(Me("EFSTA_Kassennummer"),String)
            End Get
            Set
                Me("EFSTA_Kassennummer") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("")>  _
        Public Property EFSTA_IP() As String
            Get
                Return CType(Me("EFSTA_IP"),String)
            End Get
            Set
                Me("EFSTA_IP") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("")>  _
        Public Property DatensicherungsPfad() As String
            Get
                Return CType(Me("DatensicherungsPfad"),String)
            End Get
            Set
                Me("DatensicherungsPfad") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Beispielfirma KG"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)&"Mustergasse 1"& _ 
            Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)&"1234 Musterstadt"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)&"UID"& _ 
            ": ATU00000000")>  _
        Public Property Rechnungskopf() As String
            Get
                Return CType(Me("Rechnungskopf"),String)
            End Get
            Set
                Me("Rechnungskopf") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Vielen Dank für Ihren Besuch!")>  _
        Public Property Rechnungsfuss() As String
            Get
                Return CType(Me("Rechnungsfuss"),String)
            End Get
            Set
                Me("Rechnungsfuss") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("True")>  _
        Public Property EsBedienteSieAndrucken() As Boolean
            Get
                Return CType(Me("EsBedienteSieAndrucken"),Boolean)
            End Get
            Set
                Me("EsBedienteSieAndrucken") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("True")>  _
        Public Property RechnungsLogo() As Boolean
            Get
                Return CType(Me("RechnungsLogo"),Boolean)
            End Get
            Set
                Me("RechnungsLogo") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("True")>  _
        Public Property Belegdruck() As Boolean
            Get
                Return CType(Me("Belegdruck"),Boolean)
            End Get
            Set
                Me("Belegdruck") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property PasswortErforderlich() As Boolean
            Get
                Return CType(Me("PasswortErforderlich"),Boolean)
            End Get
            Set
                Me("PasswortErforderlich") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("")>  _
        Public Property EmailEmpfaenger() As String
            Get
                Return CType(Me("EmailEmpfaenger"),String)
            End Get
            Set
                Me("EmailEmpfaenger") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property Handelskasse() As Boolean
            Get
                Return CType(Me("Handelskasse"),Boolean)
            End Get
            Set
                Me("Handelskasse") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("https://play.google.com/store/apps/details?id=com.globalpayments.atom")>  _
        Public Property Paymentlink() As String
            Get
                Return CType(Me("Paymentlink"),String)
            End Get
            Set
                Me("Paymentlink") = value
            End Set
        End Property
    End Class
End Namespace

Namespace My
    
    <Global.Microsoft.VisualBasic.HideModuleNameAttribute(),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute()>  _
    Friend Module MySettingsProperty
        
        <Global.System.ComponentModel.Design.HelpKeywordAttribute("My.Settings")>  _
        Friend ReadOnly Property Settings() As Global.TalveLia.My.MySettings
            Get
                Return Global.TalveLia.My.MySettings.Default
            End Get
        End Property
    End Module
End Namespace
