Option Strict On
Option Explicit On


Namespace My

    <Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.VisualStudio.Editors.SettingsDesigner.SettingsSingleFileGenerator", "9.0.0.0"),  _
     Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Partial Friend NotInheritable Class MySettings
        Inherits Global.System.Configuration.ApplicationSettingsBase

        Private Shared defaultInstance As MySettings = CType(Global.System.Configuration.ApplicationSettingsBase.Synchronized(New MySettings), MySettings)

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
         Global.System.Configuration.DefaultSettingValueAttribute("EUR")>  _
        Public Property setDefaultCurrency() As String
            Get
                Return CType(Me("setDefaultCurrency"),String)
            End Get
            Set
                Me("setDefaultCurrency") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Arial, 10pt")>  _
        Public Property setDefaultFont() As Global.System.Drawing.Font
            Get
                Return CType(Me("setDefaultFont"),Global.System.Drawing.Font)
            End Get
            Set
                Me("setDefaultFont") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Microsoft Sans Serif, 8.25pt")>  _
        Public Property setDefaultFontUI() As Global.System.Drawing.Font
            Get
                Return CType(Me("setDefaultFontUI"),Global.System.Drawing.Font)
            End Get
            Set
                Me("setDefaultFontUI") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("10")>  _
        Public Property setDefaultIndType() As Integer
            Get
                Return CType(Me("setDefaultIndType"),Integer)
            End Get
            Set
                Me("setDefaultIndType") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("")>  _
        Public Property setDocName() As String
            Get
                Return CType(Me("setDocName"),String)
            End Get
            Set
                Me("setDocName") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("")>  _
        Public Property setDocPath() As String
            Get
                Return CType(Me("setDocPath"),String)
            End Get
            Set
                Me("setDocPath") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Logframer 1.0 Help.chm")>  _
        Public Property setHelpPath() As String
            Get
                Return CType(Me("setHelpPath"),String)
            End Get
            Set
                Me("setHelpPath") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property setHideEmptyCells() As Boolean
            Get
                Return CType(Me("setHideEmptyCells"),Boolean)
            End Get
            Set
                Me("setHideEmptyCells") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("True")>  _
        Public Property setLayOutToolBarVisible() As Boolean
            Get
                Return CType(Me("setLayOutToolBarVisible"),Boolean)
            End Get
            Set
                Me("setLayOutToolBarVisible") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("True")>  _
        Public Property setTextToolBarVisible() As Boolean
            Get
                Return CType(Me("setTextToolBarVisible"),Boolean)
            End Get
            Set
                Me("setTextToolBarVisible") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("2")>  _
        Public Property setPlanningActivitiesPeriod() As Integer
            Get
                Return CType(Me("setPlanningActivitiesPeriod"),Integer)
            End Get
            Set
                Me("setPlanningActivitiesPeriod") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("0")>  _
        Public Property setPlanningElements() As Integer
            Get
                Return CType(Me("setPlanningElements"),Integer)
            End Get
            Set
                Me("setPlanningElements") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("True")>  _
        Public Property setPrintIndShowPurpose() As Boolean
            Get
                Return CType(Me("setPrintIndShowPurpose"),Boolean)
            End Get
            Set
                Me("setPrintIndShowPurpose") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("True")>  _
        Public Property setPrintIndShowOutput() As Boolean
            Get
                Return CType(Me("setPrintIndShowOutput"),Boolean)
            End Get
            Set
                Me("setPrintIndShowOutput") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("True")>  _
        Public Property setPrintIndShowResponse() As Boolean
            Get
                Return CType(Me("setPrintIndShowResponse"),Boolean)
            End Get
            Set
                Me("setPrintIndShowResponse") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("True")>  _
        Public Property setPrintIndShowRange() As Boolean
            Get
                Return CType(Me("setPrintIndShowRange"),Boolean)
            End Get
            Set
                Me("setPrintIndShowRange") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("True")>  _
        Public Property setPrintIndShowTarget() As Boolean
            Get
                Return CType(Me("setPrintIndShowTarget"),Boolean)
            End Get
            Set
                Me("setPrintIndShowTarget") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("True")>  _
        Public Property setPrintPlanningShowLinks() As Boolean
            Get
                Return CType(Me("setPrintPlanningShowLinks"),Boolean)
            End Get
            Set
                Me("setPrintPlanningShowLinks") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property setRepeatPurposes() As Boolean
            Get
                Return CType(Me("setRepeatPurposes"),Boolean)
            End Get
            Set
                Me("setRepeatPurposes") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property setRepeatOutputs() As Boolean
            Get
                Return CType(Me("setRepeatOutputs"),Boolean)
            End Get
            Set
                Me("setRepeatOutputs") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("True")>  _
        Public Property setShowIndColumn() As Boolean
            Get
                Return CType(Me("setShowIndColumn"),Boolean)
            End Get
            Set
                Me("setShowIndColumn") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("True")>  _
        Public Property setShowVerColumn() As Boolean
            Get
                Return CType(Me("setShowVerColumn"),Boolean)
            End Get
            Set
                Me("setShowVerColumn") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("True")>  _
        Public Property setShowAsmColumn() As Boolean
            Get
                Return CType(Me("setShowAsmColumn"),Boolean)
            End Get
            Set
                Me("setShowAsmColumn") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("True")>  _
        Public Property setShowDetails() As Boolean
            Get
                Return CType(Me("setShowDetails"),Boolean)
            End Get
            Set
                Me("setShowDetails") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property setShowMeansBudget() As Boolean
            Get
                Return CType(Me("setShowMeansBudget"),Boolean)
            End Get
            Set
                Me("setShowMeansBudget") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Goals")>  _
        Public Property setStruct1() As String
            Get
                Return CType(Me("setStruct1"),String)
            End Get
            Set
                Me("setStruct1") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Purposes")>  _
        Public Property setStruct2() As String
            Get
                Return CType(Me("setStruct2"),String)
            End Get
            Set
                Me("setStruct2") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Outputs")>  _
        Public Property setStruct3() As String
            Get
                Return CType(Me("setStruct3"),String)
            End Get
            Set
                Me("setStruct3") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Activities")>  _
        Public Property setStruct4() As String
            Get
                Return CType(Me("setStruct4"),String)
            End Get
            Set
                Me("setStruct4") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Goal")>  _
        Public Property setStruct1sing() As String
            Get
                Return CType(Me("setStruct1sing"),String)
            End Get
            Set
                Me("setStruct1sing") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Purpose")>  _
        Public Property setStruct2sing() As String
            Get
                Return CType(Me("setStruct2sing"),String)
            End Get
            Set
                Me("setStruct2sing") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Output")>  _
        Public Property setStruct3sing() As String
            Get
                Return CType(Me("setStruct3sing"),String)
            End Get
            Set
                Me("setStruct3sing") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Activity")>  _
        Public Property setStruct4sing() As String
            Get
                Return CType(Me("setStruct4sing"),String)
            End Get
            Set
                Me("setStruct4sing") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("True")>  _
        Public Property setWarnLinkedObjDelete() As Boolean
            Get
                Return CType(Me("setWarnLinkedObjDelete"),Boolean)
            End Get
            Set
                Me("setWarnLinkedObjDelete") = value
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
        Friend ReadOnly Property Settings() As Global.BrareDex.LogFramer.My.MySettings
            Get
                Return Global.BrareDex.LogFramer.My.MySettings.Default
            End Get
        End Property
    End Module
End Namespace
