<Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute(),  _
 Global.System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.VisualStudio.Editors.SettingsDesigner.SettingsSingleFileGenerator", "10.0.0.0"),  _
 Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
Friend NotInheritable Class sttMain
    Inherits Global.System.Configuration.ApplicationSettingsBase
    
    Private Shared defaultInstance As sttMain = CType(Global.System.Configuration.ApplicationSettingsBase.Synchronized(New sttMain()),sttMain)
    
    Public Shared ReadOnly Property [Default]() As sttMain
        Get
            Return defaultInstance
        End Get
    End Property
    
    <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
     Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.ConnectionString),  _
     Global.System.Configuration.DefaultSettingValueAttribute("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=""DORBELIX VB.NET 2005.mdb"";Persist Secu"& _ 
        "rity Info=True"),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Public ReadOnly Property Default_ConnectionString() As String
        Get
            Return CType(Me("Default_ConnectionString"),String)
        End Get
    End Property
End Class
