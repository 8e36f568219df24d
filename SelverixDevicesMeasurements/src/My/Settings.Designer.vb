Option Strict On
Option Explicit On


Namespace My
    
    <Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.VisualStudio.Editors.SettingsDesigner.SettingsSingleFileGenerator", "10.0.0.0"),  _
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
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("00:00:00")>  _
        Public Property AutoStoreInterval() As Global.System.TimeSpan
            Get
                Return CType(Me("AutoStoreInterval"),Global.System.TimeSpan)
            End Get
            Set
                Me("AutoStoreInterval") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("-1, -1")>  _
        Public Property ListFormLocation() As Global.System.Drawing.Point
            Get
                Return CType(Me("ListFormLocation"),Global.System.Drawing.Point)
            End Get
            Set
                Me("ListFormLocation") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("-1, -1")>  _
        Public Property ListFormSize() As Global.System.Drawing.Size
            Get
                Return CType(Me("ListFormSize"),Global.System.Drawing.Size)
            End Get
            Set
                Me("ListFormSize") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("-1, -1")>  _
        Public Property GraphFormLocation() As Global.System.Drawing.Point
            Get
                Return CType(Me("GraphFormLocation"),Global.System.Drawing.Point)
            End Get
            Set
                Me("GraphFormLocation") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("-1, -1")>  _
        Public Property GraphFormSize() As Global.System.Drawing.Size
            Get
                Return CType(Me("GraphFormSize"),Global.System.Drawing.Size)
            End Get
            Set
                Me("GraphFormSize") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property ListItemDisplayOrder() As Global.System.Collections.Specialized.StringCollection
            Get
                Return CType(Me("ListItemDisplayOrder"),Global.System.Collections.Specialized.StringCollection)
            End Get
            Set
                Me("ListItemDisplayOrder") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property ListItemVisible() As Global.System.Collections.Specialized.StringCollection
            Get
                Return CType(Me("ListItemVisible"),Global.System.Collections.Specialized.StringCollection)
            End Get
            Set
                Me("ListItemVisible") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property ListColumnWidth() As Global.System.Collections.Specialized.StringCollection
            Get
                Return CType(Me("ListColumnWidth"),Global.System.Collections.Specialized.StringCollection)
            End Get
            Set
                Me("ListColumnWidth") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("")>  _
        Public Property PortName() As String
            Get
                Return CType(Me("PortName"),String)
            End Get
            Set
                Me("PortName") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("-1, -1")>  _
        Public Property MainFormLocation() As Global.System.Drawing.Point
            Get
                Return CType(Me("MainFormLocation"),Global.System.Drawing.Point)
            End Get
            Set
                Me("MainFormLocation") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("-999.9")>  _
        Public Property RealtimeGraphYScaleMin() As Double
            Get
                Return CType(Me("RealtimeGraphYScaleMin"),Double)
            End Get
            Set
                Me("RealtimeGraphYScaleMin") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("1999.9")>  _
        Public Property RealtimeGraphYScaleMax() As Double
            Get
                Return CType(Me("RealtimeGraphYScaleMax"),Double)
            End Get
            Set
                Me("RealtimeGraphYScaleMax") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("-999.9")>  _
        Public Property LogGraphYScaleMin() As Double
            Get
                Return CType(Me("LogGraphYScaleMin"),Double)
            End Get
            Set
                Me("LogGraphYScaleMin") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("1999.9")>  _
        Public Property LogGraphYScaleMax() As Double
            Get
                Return CType(Me("LogGraphYScaleMax"),Double)
            End Get
            Set
                Me("LogGraphYScaleMax") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("True")>  _
        Public Property LogGraphYScaleAuto() As Boolean
            Get
                Return CType(Me("LogGraphYScaleAuto"),Boolean)
            End Get
            Set
                Me("LogGraphYScaleAuto") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("500")>  _
        Public Property RealtimeGraphTimeWidth() As Integer
            Get
                Return CType(Me("RealtimeGraphTimeWidth"),Integer)
            End Get
            Set
                Me("RealtimeGraphTimeWidth") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Blue")>  _
        Public Property T1GraphColor() As Global.System.Drawing.Color
            Get
                Return CType(Me("T1GraphColor"),Global.System.Drawing.Color)
            End Get
            Set
                Me("T1GraphColor") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("True")>  _
        Public Property SynchronizeMeterWithPcTime() As Boolean
            Get
                Return CType(Me("SynchronizeMeterWithPcTime"),Boolean)
            End Get
            Set
                Me("SynchronizeMeterWithPcTime") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("")>  _
        Public Property MeasurementsSaveFolder() As String
            Get
                Return CType(Me("MeasurementsSaveFolder"),String)
            End Get
            Set
                Me("MeasurementsSaveFolder") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property NewVersion() As Boolean
            Get
                Return CType(Me("NewVersion"),Boolean)
            End Get
            Set
                Me("NewVersion") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Lime")>  _
        Public Property T2GraphColor() As Global.System.Drawing.Color
            Get
                Return CType(Me("T2GraphColor"),Global.System.Drawing.Color)
            End Get
            Set
                Me("T2GraphColor") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("0")>  _
        Public Property Unit() As Integer
            Get
                Return CType(Me("Unit"),Integer)
            End Get
            Set
                Me("Unit") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("224, 224, 224")>  _
        Public Property GraphBackColor() As Global.System.Drawing.Color
            Get
                Return CType(Me("GraphBackColor"),Global.System.Drawing.Color)
            End Get
            Set
                Me("GraphBackColor") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("True")>  _
        Public Property AutoPort() As Boolean
            Get
                Return CType(Me("AutoPort"),Boolean)
            End Get
            Set
                Me("AutoPort") = value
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
        Friend ReadOnly Property Settings() As Global.Selverix.Devices.Measurements.My.MySettings
            Get
                Return Global.Selverix.Devices.Measurements.My.MySettings.Default
            End Get
        End Property
    End Module
End Namespace
