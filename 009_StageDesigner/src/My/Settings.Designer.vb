Option Strict On
Option Explicit On


Namespace My
    
    <Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.VisualStudio.Editors.SettingsDesigner.SettingsSingleFileGenerator", "12.0.0.0"),  _
     Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Partial Friend NotInheritable Class MySettings
        Inherits Global.System.Configuration.ApplicationSettingsBase
        
        Private Shared defaultInstance As MySettings = CType(Global.System.Configuration.ApplicationSettingsBase.Synchronized(New MySettings()),MySettings)
        
#Region "My.Settings 自動保存機能"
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
         Global.System.Configuration.DefaultSettingValueAttribute("Maroon")>  _
        Public Property GridColor() As Global.System.Drawing.Color
            Get
                Return CType(Me("GridColor"),Global.System.Drawing.Color)
            End Get
            Set
                Me("GridColor") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("True")>  _
        Public Property GridShowCheck() As Boolean
            Get
                Return CType(Me("GridShowCheck"),Boolean)
            End Get
            Set
                Me("GridShowCheck") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Black")>  _
        Public Property RectHitColor() As Global.System.Drawing.Color
            Get
                Return CType(Me("RectHitColor"),Global.System.Drawing.Color)
            End Get
            Set
                Me("RectHitColor") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property DebugMessageEnable() As Boolean
            Get
                Return CType(Me("DebugMessageEnable"),Boolean)
            End Get
            Set
                Me("DebugMessageEnable") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Window")>  _
        Public Property EditObjStrBackColor() As Global.System.Drawing.Color
            Get
                Return CType(Me("EditObjStrBackColor"),Global.System.Drawing.Color)
            End Get
            Set
                Me("EditObjStrBackColor") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property ShowHideItemEnable() As Boolean
            Get
                Return CType(Me("ShowHideItemEnable"),Boolean)
            End Get
            Set
                Me("ShowHideItemEnable") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Window")>  _
        Public Property EditRichStrBackColor() As Global.System.Drawing.Color
            Get
                Return CType(Me("EditRichStrBackColor"),Global.System.Drawing.Color)
            End Get
            Set
                Me("EditRichStrBackColor") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("25")>  _
        Public Property UndoRedoCount() As Integer
            Get
                Return CType(Me("UndoRedoCount"),Integer)
            End Get
            Set
                Me("UndoRedoCount") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("True")>  _
        Public Property InitialiRun() As Boolean
            Get
                Return CType(Me("InitialiRun"),Boolean)
            End Get
            Set
                Me("InitialiRun") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("30")>  _
        Public Property DebugFPS() As Integer
            Get
                Return CType(Me("DebugFPS"),Integer)
            End Get
            Set
                Me("DebugFPS") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property Debug_ShowHitRect() As Boolean
            Get
                Return CType(Me("Debug_ShowHitRect"),Boolean)
            End Get
            Set
                Me("Debug_ShowHitRect") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("300")>  _
        Public Property MainForm_MapEditSplitDist() As Integer
            Get
                Return CType(Me("MainForm_MapEditSplitDist"),Integer)
            End Get
            Set
                Me("MainForm_MapEditSplitDist") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("200")>  _
        Public Property MainForm_ObjEditFieldSplitDist() As Integer
            Get
                Return CType(Me("MainForm_ObjEditFieldSplitDist"),Integer)
            End Get
            Set
                Me("MainForm_ObjEditFieldSplitDist") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("350")>  _
        Public Property MainForm_EventSplitDist() As Integer
            Get
                Return CType(Me("MainForm_EventSplitDist"),Integer)
            End Get
            Set
                Me("MainForm_EventSplitDist") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("450")>  _
        Public Property MainForm_EventDBSplitDist() As Integer
            Get
                Return CType(Me("MainForm_EventDBSplitDist"),Integer)
            End Get
            Set
                Me("MainForm_EventDBSplitDist") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("350")>  _
        Public Property MainForm_EventDBCommentSplitDist() As Integer
            Get
                Return CType(Me("MainForm_EventDBCommentSplitDist"),Integer)
            End Get
            Set
                Me("MainForm_EventDBCommentSplitDist") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("300")>  _
        Public Property MainForm_HitRectSplitDist() As Integer
            Get
                Return CType(Me("MainForm_HitRectSplitDist"),Integer)
            End Get
            Set
                Me("MainForm_HitRectSplitDist") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("300")>  _
        Public Property MainForm_EditMotionSplitDist() As Integer
            Get
                Return CType(Me("MainForm_EditMotionSplitDist"),Integer)
            End Get
            Set
                Me("MainForm_EditMotionSplitDist") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("300")>  _
        Public Property MainForm_PictureSplitDist() As Integer
            Get
                Return CType(Me("MainForm_PictureSplitDist"),Integer)
            End Get
            Set
                Me("MainForm_PictureSplitDist") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("600")>  _
        Public Property MainForm_EditLocalDBSplitDist() As Integer
            Get
                Return CType(Me("MainForm_EditLocalDBSplitDist"),Integer)
            End Get
            Set
                Me("MainForm_EditLocalDBSplitDist") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("600")>  _
        Public Property MainForm_EditLocalDBCommentSplitDist() As Integer
            Get
                Return CType(Me("MainForm_EditLocalDBCommentSplitDist"),Integer)
            End Get
            Set
                Me("MainForm_EditLocalDBCommentSplitDist") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("300")>  _
        Public Property MainForm_EditSoundSplitDist() As Integer
            Get
                Return CType(Me("MainForm_EditSoundSplitDist"),Integer)
            End Get
            Set
                Me("MainForm_EditSoundSplitDist") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("300")>  _
        Public Property MainForm_EditMapChipSplitDist() As Integer
            Get
                Return CType(Me("MainForm_EditMapChipSplitDist"),Integer)
            End Get
            Set
                Me("MainForm_EditMapChipSplitDist") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("0")>  _
        Public Property Setting() As Integer
            Get
                Return CType(Me("Setting"),Integer)
            End Get
            Set
                Me("Setting") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("400")>  _
        Public Property MainForm_AnimationSplitDist() As Integer
            Get
                Return CType(Me("MainForm_AnimationSplitDist"),Integer)
            End Get
            Set
                Me("MainForm_AnimationSplitDist") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("True")>  _
        Public Property InputObj_Mode1() As Boolean
            Get
                Return CType(Me("InputObj_Mode1"),Boolean)
            End Get
            Set
                Me("InputObj_Mode1") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property InputObj_Mode2() As Boolean
            Get
                Return CType(Me("InputObj_Mode2"),Boolean)
            End Get
            Set
                Me("InputObj_Mode2") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property InputObj_Mode3() As Boolean
            Get
                Return CType(Me("InputObj_Mode3"),Boolean)
            End Get
            Set
                Me("InputObj_Mode3") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property InputObj_Mode4() As Boolean
            Get
                Return CType(Me("InputObj_Mode4"),Boolean)
            End Get
            Set
                Me("InputObj_Mode4") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("True")>  _
        Public Property ObjIO_Connect() As Boolean
            Get
                Return CType(Me("ObjIO_Connect"),Boolean)
            End Get
            Set
                Me("ObjIO_Connect") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property ObjIO_Disconnect() As Boolean
            Get
                Return CType(Me("ObjIO_Disconnect"),Boolean)
            End Get
            Set
                Me("ObjIO_Disconnect") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("0")>  _
        Public Property InputObj_ConflictMode() As Integer
            Get
                Return CType(Me("InputObj_ConflictMode"),Integer)
            End Get
            Set
                Me("InputObj_ConflictMode") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("0")>  _
        Public Property InputObj_SkipMode() As Integer
            Get
                Return CType(Me("InputObj_SkipMode"),Integer)
            End Get
            Set
                Me("InputObj_SkipMode") = value
            End Set
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("http://127.0.0.1:50714/bug_ups/get_buginfo.php")>  _
        Public ReadOnly Property BugReportURL() As String
            Get
                Return CType(Me("BugReportURL"),String)
            End Get
        End Property
    End Class
End Namespace

Namespace My
    
    <Global.Microsoft.VisualBasic.HideModuleNameAttribute(),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute()>  _
    Friend Module MySettingsProperty
        
        <Global.System.ComponentModel.Design.HelpKeywordAttribute("My.Settings")>  _
        Friend ReadOnly Property Settings() As My.MySettings
            Get
                Return My.MySettings.Default
            End Get
        End Property
    End Module
End Namespace
