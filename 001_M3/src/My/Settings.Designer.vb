Option Strict On
Option Explicit On


Namespace My

<Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute(),  _
 Global.System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.VisualStudio.Editors.SettingsDesigner.SettingsSingleFileGenerator", "8.0.0.0"),  _
 Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
Partial Friend NotInheritable Class MySettings
    Inherits Global.System.Configuration.ApplicationSettingsBase
    
    Private Shared defaultInstance As MySettings = CType(Global.System.Configuration.ApplicationSettingsBase.Synchronized(New MySettings()),MySettings)
    
#Region "My.Settings Auto-Save Functionality"
#If _MyType = "WindowsForms" Then
    Private Shared addedHandler As Boolean

    Private Shared addedHandlerLockObject As New Object

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
    Private Shared Sub AutoSaveSettings(ByVal sender As Global.System.Object, ByVal e As Global.System.EventArgs)
        If My.Application.SaveMySettingsOnExit Then
            My.Settings.Save()
        End If
    End Sub
#End If
#End Region
    
    Public Shared ReadOnly Property [Default]() As MySettings
        Get
            
#If _MyType = "WindowsForms" Then
               If Not addedHandler Then
                    SyncLock addedHandlerLockObject
                        If Not addedHandler Then
                            AddHandler My.Application.Shutdown, AddressOf AutoSaveSettings
                            addedHandler = True
                        End If
                    End SyncLock
                End If
#End If
            Return defaultInstance
        End Get
    End Property
    
    <Global.System.Configuration.UserScopedSettingAttribute(),  _
     Global.System.Configuration.DefaultSettingValueAttribute("False"),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Public Property AutoSendAppendNumber() As Boolean
        Get
            Return CType(Me("AutoSendAppendNumber"),Boolean)
        End Get
        Set
            Me("AutoSendAppendNumber") = value
        End Set
    End Property
    
    <Global.System.Configuration.UserScopedSettingAttribute(),  _
     Global.System.Configuration.DefaultSettingValueAttribute("c:\M3 Communications"),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Public Property AutoSendFilePath() As String
        Get
            Return CType(Me("AutoSendFilePath"),String)
        End Get
        Set
            Me("AutoSendFilePath") = value
        End Set
    End Property
    
    <Global.System.Configuration.UserScopedSettingAttribute(),  _
     Global.System.Configuration.DefaultSettingValueAttribute("COM1"),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Public Property CommPort() As String
        Get
            Return CType(Me("CommPort"),String)
        End Get
        Set
            Me("CommPort") = value
        End Set
    End Property
    
    <Global.System.Configuration.UserScopedSettingAttribute(),  _
     Global.System.Configuration.DefaultSettingValueAttribute("100"),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Public Property CommTimerInterval() As Integer
        Get
            Return CType(Me("CommTimerInterval"),Integer)
        End Get
        Set
            Me("CommTimerInterval") = value
        End Set
    End Property
    
    <Global.System.Configuration.UserScopedSettingAttribute(),  _
     Global.System.Configuration.DefaultSettingValueAttribute("False"),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Public Property DisableDeepSleepOnStartUp() As Boolean
        Get
            Return CType(Me("DisableDeepSleepOnStartUp"),Boolean)
        End Get
        Set
            Me("DisableDeepSleepOnStartUp") = value
        End Set
    End Property
    
    <Global.System.Configuration.UserScopedSettingAttribute(),  _
     Global.System.Configuration.DefaultSettingValueAttribute("False"),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Public Property DiscoverOnStartUp() As Boolean
        Get
            Return CType(Me("DiscoverOnStartUp"),Boolean)
        End Get
        Set
            Me("DiscoverOnStartUp") = value
        End Set
    End Property
    
    <Global.System.Configuration.UserScopedSettingAttribute(),  _
     Global.System.Configuration.DefaultSettingValueAttribute("12"),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Public Property Discovery1TO() As Integer
        Get
            Return CType(Me("Discovery1TO"),Integer)
        End Get
        Set
            Me("Discovery1TO") = value
        End Set
    End Property
    
    <Global.System.Configuration.UserScopedSettingAttribute(),  _
     Global.System.Configuration.DefaultSettingValueAttribute("16000"),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Public Property DiscoveryTime() As Integer
        Get
            Return CType(Me("DiscoveryTime"),Integer)
        End Get
        Set
            Me("DiscoveryTime") = value
        End Set
    End Property
    
    <Global.System.Configuration.UserScopedSettingAttribute(),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Public Property DisplayedOffLineFilePaths() As Global.System.Collections.Specialized.StringCollection
        Get
            Return CType(Me("DisplayedOffLineFilePaths"),Global.System.Collections.Specialized.StringCollection)
        End Get
        Set
            Me("DisplayedOffLineFilePaths") = value
        End Set
    End Property
    
    <Global.System.Configuration.UserScopedSettingAttribute(),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Public Property DisplayedOnLineMACs() As Global.System.Collections.Specialized.StringCollection
        Get
            Return CType(Me("DisplayedOnLineMACs"),Global.System.Collections.Specialized.StringCollection)
        End Get
        Set
            Me("DisplayedOnLineMACs") = value
        End Set
    End Property
    
    <Global.System.Configuration.UserScopedSettingAttribute(),  _
     Global.System.Configuration.DefaultSettingValueAttribute(""),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Public Property DstDateTime() As String
        Get
            Return CType(Me("DstDateTime"),String)
        End Get
        Set
            Me("DstDateTime") = value
        End Set
    End Property
    
    <Global.System.Configuration.UserScopedSettingAttribute(),  _
     Global.System.Configuration.DefaultSettingValueAttribute("frmMain,2,-4,-4,808,1288"),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Public Property frmMainState() As String
        Get
            Return CType(Me("frmMainState"),String)
        End Get
        Set
            Me("frmMainState") = value
        End Set
    End Property
    
    <Global.System.Configuration.UserScopedSettingAttribute(),  _
     Global.System.Configuration.DefaultSettingValueAttribute(""),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Public Property frmSensorListOffLineState() As String
        Get
            Return CType(Me("frmSensorListOffLineState"),String)
        End Get
        Set
            Me("frmSensorListOffLineState") = value
        End Set
    End Property
    
    <Global.System.Configuration.UserScopedSettingAttribute(),  _
     Global.System.Configuration.DefaultSettingValueAttribute("frmSensorListOnLine,0,5,5,300,560"),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Public Property frmSensorListOnLineState() As String
        Get
            Return CType(Me("frmSensorListOnLineState"),String)
        End Get
        Set
            Me("frmSensorListOnLineState") = value
        End Set
    End Property
    
    <Global.System.Configuration.UserScopedSettingAttribute(),  _
     Global.System.Configuration.DefaultSettingValueAttribute("251"),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Public Property HostID() As Byte
        Get
            Return CType(Me("HostID"),Byte)
        End Get
        Set
            Me("HostID") = value
        End Set
    End Property
    
    <Global.System.Configuration.UserScopedSettingAttribute(),  _
     Global.System.Configuration.DefaultSettingValueAttribute("2"),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Public Property MaxTries() As Integer
        Get
            Return CType(Me("MaxTries"),Integer)
        End Get
        Set
            Me("MaxTries") = value
        End Set
    End Property
    
    <Global.System.Configuration.UserScopedSettingAttribute(),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Public Property OffLineFilePaths() As Global.System.Collections.Specialized.StringCollection
        Get
            Return CType(Me("OffLineFilePaths"),Global.System.Collections.Specialized.StringCollection)
        End Get
        Set
            Me("OffLineFilePaths") = value
        End Set
    End Property
    
    <Global.System.Configuration.UserScopedSettingAttribute(),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Public Property OnLineMACs() As Global.System.Collections.Specialized.StringCollection
        Get
            Return CType(Me("OnLineMACs"),Global.System.Collections.Specialized.StringCollection)
        End Get
        Set
            Me("OnLineMACs") = value
        End Set
    End Property
    
    <Global.System.Configuration.UserScopedSettingAttribute(),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Public Property OpenNonSensorChildForms() As Global.System.Collections.Specialized.StringCollection
        Get
            Return CType(Me("OpenNonSensorChildForms"),Global.System.Collections.Specialized.StringCollection)
        End Get
        Set
            Me("OpenNonSensorChildForms") = value
        End Set
    End Property
    
    <Global.System.Configuration.UserScopedSettingAttribute(),  _
     Global.System.Configuration.DefaultSettingValueAttribute("0"),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Public Property ReadSensorDataTime() As Integer
        Get
            Return CType(Me("ReadSensorDataTime"),Integer)
        End Get
        Set
            Me("ReadSensorDataTime") = value
        End Set
    End Property
    
    <Global.System.Configuration.UserScopedSettingAttribute(),  _
     Global.System.Configuration.DefaultSettingValueAttribute(""),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Public Property RecallSensorInitialDirectory() As String
        Get
            Return CType(Me("RecallSensorInitialDirectory"),String)
        End Get
        Set
            Me("RecallSensorInitialDirectory") = value
        End Set
    End Property
    
    <Global.System.Configuration.UserScopedSettingAttribute(),  _
     Global.System.Configuration.DefaultSettingValueAttribute("False"),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Public Property SaveMostRecentRecordOnly() As Boolean
        Get
            Return CType(Me("SaveMostRecentRecordOnly"),Boolean)
        End Get
        Set
            Me("SaveMostRecentRecordOnly") = value
        End Set
    End Property
    
    <Global.System.Configuration.UserScopedSettingAttribute(),  _
     Global.System.Configuration.DefaultSettingValueAttribute("8000"),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Public Property TimeOut() As Integer
        Get
            Return CType(Me("TimeOut"),Integer)
        End Get
        Set
            Me("TimeOut") = value
        End Set
    End Property
    
    <Global.System.Configuration.UserScopedSettingAttribute(),  _
     Global.System.Configuration.DefaultSettingValueAttribute("1000"),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Public Property WaitAfterDeepSleepDisable() As Integer
        Get
            Return CType(Me("WaitAfterDeepSleepDisable"),Integer)
        End Get
        Set
            Me("WaitAfterDeepSleepDisable") = value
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
        Friend ReadOnly Property Settings() As Global.M3.My.MySettings
            Get
                Return Global.M3.My.MySettings.Default
            End Get
        End Property
    End Module
End Namespace
