Option Strict On
Option Explicit On


Namespace Properties
<Global.System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.VisualStudio.Editors.SettingsDesigner.SettingsSingleFileGenerator", "8.0.0.0")> _
Friend NotInheritable Class Settings
    Inherits Global.System.Configuration.ApplicationSettingsBase
    
    Private Shared defaultInstance As Settings = CType(Global.System.Configuration.ApplicationSettingsBase.Synchronized(New Settings), Settings)
    
    Public Shared ReadOnly Property [Default]() As Settings
        Get
            Return defaultInstance
        End Get
    End Property
    
    <Global.System.Configuration.ApplicationScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Configuration.DefaultSettingValueAttribute("VelleRa.sdf")> _
    Public ReadOnly Property DBRelativePath() As String
        Get
            Return CType(Me("DBRelativePath"), String)
        End Get
    End Property
    
    <Global.System.Configuration.UserScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Configuration.DefaultSettingValueAttribute("True")> _
    Public Property IAAutoID() As Boolean
        Get
            Return CType(Me("IAAutoID"), Boolean)
        End Get
        Set(ByVal value As Boolean)
            Me("IAAutoID") = value
        End Set
    End Property
    
    <Global.System.Configuration.UserScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Configuration.DefaultSettingValueAttribute("0")> _
    Public Property AddressRefData() As Integer
        Get
            Return CType(Me("AddressRefData"), Integer)
        End Get
        Set(ByVal value As Integer)
            Me("AddressRefData") = value
        End Set
    End Property
    
    <Global.System.Configuration.UserScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Configuration.DefaultSettingValueAttribute("0")> _
    Public Property AddressLists() As Integer
        Get
            Return CType(Me("AddressLists"), Integer)
        End Get
        Set(ByVal value As Integer)
            Me("AddressLists") = value
        End Set
    End Property
    
    <Global.System.Configuration.UserScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Configuration.DefaultSettingValueAttribute("<Data/>")> _
    Public Property IAAdditionalDataTemplate() As String
        Get
            Return CType(Me("IAAdditionalDataTemplate"), String)
        End Get
        Set(ByVal value As String)
            Me("IAAdditionalDataTemplate") = value
        End Set
    End Property
    
    <Global.System.Configuration.ApplicationScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Configuration.DefaultSettingValueAttribute("Log.xml")> _
    Public ReadOnly Property LogRelativePath() As String
        Get
            Return CType(Me("LogRelativePath"), String)
        End Get
    End Property
    
    <Global.System.Configuration.UserScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Configuration.DefaultSettingValueAttribute("en")> _
    Public Property Language() As String
        Get
            Return CType(Me("Language"), String)
        End Get
        Set(ByVal value As String)
            Me("Language") = value
        End Set
    End Property
    
    <Global.System.Configuration.UserScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Configuration.DefaultSettingValueAttribute("True")> _
    Public Property DoSettingsUpgrade() As Boolean
        Get
            Return CType(Me("DoSettingsUpgrade"), Boolean)
        End Get
        Set(ByVal value As Boolean)
            Me("DoSettingsUpgrade") = value
        End Set
    End Property
    
    <Global.System.Configuration.UserScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Configuration.DefaultSettingValueAttribute("True")> _
    Public Property UseEnterForNextControl() As Boolean
        Get
            Return CType(Me("UseEnterForNextControl"), Boolean)
        End Get
        Set(ByVal value As Boolean)
            Me("UseEnterForNextControl") = value
        End Set
    End Property
    
    <Global.System.Configuration.UserScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Configuration.DefaultSettingValueAttribute("True")> _
    Public Property DisableDefaultUpDownBehaviour() As Boolean
        Get
            Return CType(Me("DisableDefaultUpDownBehaviour"), Boolean)
        End Get
        Set(ByVal value As Boolean)
            Me("DisableDefaultUpDownBehaviour") = value
        End Set
    End Property
    
    <Global.System.Configuration.UserScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Configuration.DefaultSettingValueAttribute("True")> _
    Public Property EnableRefDataCaching() As Boolean
        Get
            Return CType(Me("EnableRefDataCaching"), Boolean)
        End Get
        Set(ByVal value As Boolean)
            Me("EnableRefDataCaching") = value
        End Set
    End Property
    
    <Global.System.Configuration.ApplicationScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Configuration.DefaultSettingValueAttribute("2048")> _
    Public ReadOnly Property DBMaximumSize() As Integer
        Get
            Return CType(Me("DBMaximumSize"), Integer)
        End Get
    End Property
    
    Private Sub SettingChangingEventHandler(ByVal sender As Object, ByVal e As Global.System.Configuration.SettingChangingEventArgs)
        
    End Sub
    
    Private Sub SettingsSavingEventHandler(ByVal sender As Object, ByVal e As Global.System.ComponentModel.CancelEventArgs)
        
    End Sub
End Class
End Namespace
