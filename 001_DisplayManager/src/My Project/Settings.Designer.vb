Option Strict On
Option Explicit On

Namespace My

    <Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute(),
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.VisualStudio.Editors.SettingsDesigner.SettingsSingleFileGenerator", "16.0.0.0"),
     Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>
    Partial Friend NotInheritable Class MySettings
        Inherits Global.System.Configuration.ApplicationSettingsBase

        Private Shared defaultInstance As MySettings = CType(Global.System.Configuration.ApplicationSettingsBase.Synchronized(New MySettings()), MySettings)

#Region "My.Settings Auto-Save Functionality"
        Private Shared addedHandler As Boolean

        Private Shared addedHandlerLockObject As New Object

        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>
        Private Shared Sub AutoSaveSettings(sender As Global.System.Object, e As Global.System.EventArgs)
            If My.Application.SaveMySettingsOnExit Then
                My.Settings.Save()
            End If
        End Sub
#End Region

        Public Shared ReadOnly Property [Default]() As MySettings
            Get
                If Not addedHandler Then
                    SyncLock addedHandlerLockObject
                        If Not addedHandler Then
                            AddHandler My.Application.Shutdown, AddressOf AutoSaveSettings
                            addedHandler = True
                        End If
                    End SyncLock
                End If
                Return defaultInstance
            End Get
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("60")>
        Public Property BatteryHigh() As Integer
            Get
                Return CType(Me("BatteryHigh"), Integer)
            End Get
            Set
                Me("BatteryHigh") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("30")>
        Public Property BatteryLow() As Integer
            Get
                Return CType(Me("BatteryLow"), Integer)
            End Get
            Set
                Me("BatteryLow") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("LimeGreen")>
        Public Property BatteryHighColour() As Global.System.Drawing.Color
            Get
                Return CType(Me("BatteryHighColour"), Global.System.Drawing.Color)
            End Get
            Set
                Me("BatteryHighColour") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("Orange")>
        Public Property BatteryMedColour() As Global.System.Drawing.Color
            Get
                Return CType(Me("BatteryMedColour"), Global.System.Drawing.Color)
            End Get
            Set
                Me("BatteryMedColour") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("Red")>
        Public Property BatteryLowColour() As Global.System.Drawing.Color
            Get
                Return CType(Me("BatteryLowColour"), Global.System.Drawing.Color)
            End Get
            Set
                Me("BatteryLowColour") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("LightBlue")>
        Public Property MCColour() As Global.System.Drawing.Color
            Get
                Return CType(Me("MCColour"), Global.System.Drawing.Color)
            End Get
            Set
                Me("MCColour") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("Yellow")>
        Public Property BrightColour() As Global.System.Drawing.Color
            Get
                Return CType(Me("BrightColour"), Global.System.Drawing.Color)
            End Get
            Set
                Me("BrightColour") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("Gray")>
        Public Property BlankDisplayColour() As Global.System.Drawing.Color
            Get
                Return CType(Me("BlankDisplayColour"), Global.System.Drawing.Color)
            End Get
            Set
                Me("BlankDisplayColour") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("Type 1")>
        Public Property BatteryType1() As String
            Get
                Return CType(Me("BatteryType1"), String)
            End Get
            Set
                Me("BatteryType1") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("Type 2")>
        Public Property BatteryType2() As String
            Get
                Return CType(Me("BatteryType2"), String)
            End Get
            Set
                Me("BatteryType2") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("Type 3")>
        Public Property BatteryType3() As String
            Get
                Return CType(Me("BatteryType3"), String)
            End Get
            Set
                Me("BatteryType3") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("Type 4")>
        Public Property BatteryType4() As String
            Get
                Return CType(Me("BatteryType4"), String)
            End Get
            Set
                Me("BatteryType4") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("10")>
        Public Property Racers() As Integer
            Get
                Return CType(Me("Racers"), Integer)
            End Get
            Set
                Me("Racers") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("10")>
        Public Property Set1BTNCount() As Integer
            Get
                Return CType(Me("Set1BTNCount"), Integer)
            End Get
            Set
                Me("Set1BTNCount") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("20")>
        Public Property Set2BTNCount() As Integer
            Get
                Return CType(Me("Set2BTNCount"), Integer)
            End Get
            Set
                Me("Set2BTNCount") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("30")>
        Public Property Set3BTNCount() As Integer
            Get
                Return CType(Me("Set3BTNCount"), Integer)
            End Get
            Set
                Me("Set3BTNCount") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("2000-01-01")>
        Public Property LastBoot() As Date
            Get
                Return CType(Me("LastBoot"), Date)
            End Get
            Set
                Me("LastBoot") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("1.0.0.0")>
        Public Property MinimumVer() As String
            Get
                Return CType(Me("MinimumVer"), String)
            End Get
            Set
                Me("MinimumVer") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("dwKg6N8EYHWVyP8J0vMerQ==")>
        Public Property ServerRecordsUsername() As String
            Get
                Return CType(Me("ServerRecordsUsername"), String)
            End Get
            Set
                Me("ServerRecordsUsername") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("dwKg6N8EYHWVyP8J0vMerQ==")>
        Public Property ServerRecordsPassword() As String
            Get
                Return CType(Me("ServerRecordsPassword"), String)
            End Get
            Set
                Me("ServerRecordsPassword") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property ServerAddress() As String
            Get
                Return CType(Me("ServerAddress"), String)
            End Get
            Set
                Me("ServerAddress") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("8000")>
        Public Property ServerPort() As Integer
            Get
                Return CType(Me("ServerPort"), Integer)
            End Get
            Set
                Me("ServerPort") = value
            End Set
        End Property
    End Class
End Namespace

Namespace My

    <Global.Microsoft.VisualBasic.HideModuleNameAttribute(),
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
     Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute()>
    Friend Module MySettingsProperty

        <Global.System.ComponentModel.Design.HelpKeywordAttribute("My.Settings")>
        Friend ReadOnly Property Settings() As Global.Display_Manager.My.MySettings
            Get
                Return Global.Display_Manager.My.MySettings.Default
            End Get
        End Property
    End Module
End Namespace
