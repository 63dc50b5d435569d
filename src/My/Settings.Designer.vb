Namespace My
    
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.VisualStudio.Editors.SettingsDesigner.SettingsSingleFileGenerator", "9.0.0.0"),  _
     Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Partial Friend NotInheritable Class MySettings
        Inherits Global.System.Configuration.ApplicationSettingsBase
        
        Private Shared defaultInstance As MySettings = CType(Global.System.Configuration.ApplicationSettingsBase.Synchronized(New MySettings()),MySettings)
        
#Region "My.Settings 自動保存機能"
    Private Shared addedHandler As Boolean

    Private Shared addedHandlerLockObject As New Object

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
    Private Shared Sub AutoSaveSettings(ByVal sender As Global.System.Object, ByVal e As Global.System.EventArgs)
        If My.Application.SaveMySettingsOnExit Then
            ' Mono writes an empty value for a setting not assigned in this run, so each is assigned once.
            For Each p As Global.System.Configuration.SettingsProperty In My.Settings.Properties
                My.Settings(p.Name) = My.Settings(p.Name)
            Next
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
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("＠")>  _
        Public Property PlayerName() As String
            Get
                Return CType(Me("PlayerName"),String)
            End Get
            Set(ByVal value As String)
                Me("PlayerName") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Dog")>  _
        Public Property PetName() As String
            Get
                Return CType(Me("PetName"),String)
            End Get
            Set(ByVal value As String)
                Me("PetName") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("True")>  _
        Public Property MapDisplay() As Boolean
            Get
                Return CType(Me("MapDisplay"),Boolean)
            End Get
            Set(ByVal value As Boolean)
                Me("MapDisplay") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("True")>  _
        Public Property Sound() As Boolean
            Get
                Return CType(Me("Sound"),Boolean)
            End Get
            Set(ByVal value As Boolean)
                Me("Sound") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("0")>  _
        Public Property PlayerSex() As Decimal
            Get
                Return CType(Me("PlayerSex"),Decimal)
            End Get
            Set(ByVal value As Decimal)
                Me("PlayerSex") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("0")>  _
        Public Property PlayerHairStyle() As Decimal
            Get
                Return CType(Me("PlayerHairStyle"),Decimal)
            End Get
            Set(ByVal value As Decimal)
                Me("PlayerHairStyle") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("0")>  _
        Public Property PlayerCostume() As Decimal
            Get
                Return CType(Me("PlayerCostume"),Decimal)
            End Get
            Set(ByVal value As Decimal)
                Me("PlayerCostume") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("0")>  _
        Public Property PetFigure() As Decimal
            Get
                Return CType(Me("PetFigure"),Decimal)
            End Get
            Set(ByVal value As Decimal)
                Me("PetFigure") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property WithoutPet() As Boolean
            Get
                Return CType(Me("WithoutPet"),Boolean)
            End Get
            Set(ByVal value As Boolean)
                Me("WithoutPet") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("True")>  _
        Public Property DirKeyAttack() As Boolean
            Get
                Return CType(Me("DirKeyAttack"),Boolean)
            End Get
            Set(ByVal value As Boolean)
                Me("DirKeyAttack") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property SplashFlg() As Boolean
            Get
                Return CType(Me("SplashFlg"),Boolean)
            End Get
            Set(ByVal value As Boolean)
                Me("SplashFlg") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("3")>  _
        Public Property BGMVolume() As Decimal
            Get
                Return CType(Me("BGMVolume"),Decimal)
            End Get
            Set(ByVal value As Decimal)
                Me("BGMVolume") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property RecordIdPass() As Boolean
            Get
                Return CType(Me("RecordIdPass"),Boolean)
            End Get
            Set(ByVal value As Boolean)
                Me("RecordIdPass") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("")>  _
        Public Property at() As String
            Get
                Return CType(Me("at"),String)
            End Get
            Set(ByVal value As String)
                Me("at") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("")>  _
        Public Property ats() As String
            Get
                Return CType(Me("ats"),String)
            End Get
            Set(ByVal value As String)
                Me("ats") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property NotSaveAt() As Boolean
            Get
                Return CType(Me("NotSaveAt"),Boolean)
            End Get
            Set(ByVal value As Boolean)
                Me("NotSaveAt") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Japanese(default)")>  _
        Public Property LanguageName() As String
            Get
                Return CType(Me("LanguageName"),String)
            End Get
            Set(ByVal value As String)
                Me("LanguageName") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("104")>  _
        Public Property KeyDirN() As Decimal
            Get
                Return CType(Me("KeyDirN"),Decimal)
            End Get
            Set(ByVal value As Decimal)
                Me("KeyDirN") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("105")>  _
        Public Property KeyDirNE() As Decimal
            Get
                Return CType(Me("KeyDirNE"),Decimal)
            End Get
            Set(ByVal value As Decimal)
                Me("KeyDirNE") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("102")>  _
        Public Property KeyDirE() As Decimal
            Get
                Return CType(Me("KeyDirE"),Decimal)
            End Get
            Set(ByVal value As Decimal)
                Me("KeyDirE") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("99")>  _
        Public Property KeyDirSE() As Decimal
            Get
                Return CType(Me("KeyDirSE"),Decimal)
            End Get
            Set(ByVal value As Decimal)
                Me("KeyDirSE") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("98")>  _
        Public Property KeyDirS() As Decimal
            Get
                Return CType(Me("KeyDirS"),Decimal)
            End Get
            Set(ByVal value As Decimal)
                Me("KeyDirS") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("97")>  _
        Public Property KeyDirSW() As Decimal
            Get
                Return CType(Me("KeyDirSW"),Decimal)
            End Get
            Set(ByVal value As Decimal)
                Me("KeyDirSW") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("100")>  _
        Public Property KeyDirW() As Decimal
            Get
                Return CType(Me("KeyDirW"),Decimal)
            End Get
            Set(ByVal value As Decimal)
                Me("KeyDirW") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("103")>  _
        Public Property KeyDirNW() As Decimal
            Get
                Return CType(Me("KeyDirNW"),Decimal)
            End Get
            Set(ByVal value As Decimal)
                Me("KeyDirNW") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("13")>  _
        Public Property KeyEnter() As Decimal
            Get
                Return CType(Me("KeyEnter"),Decimal)
            End Get
            Set(ByVal value As Decimal)
                Me("KeyEnter") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("86")>  _
        Public Property KeyMenu() As Decimal
            Get
                Return CType(Me("KeyMenu"),Decimal)
            End Get
            Set(ByVal value As Decimal)
                Me("KeyMenu") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("90")>  _
        Public Property KeyDia() As Decimal
            Get
                Return CType(Me("KeyDia"),Decimal)
            End Get
            Set(ByVal value As Decimal)
                Me("KeyDia") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("88")>  _
        Public Property KeyDash() As Decimal
            Get
                Return CType(Me("KeyDash"),Decimal)
            End Get
            Set(ByVal value As Decimal)
                Me("KeyDash") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("67")>  _
        Public Property KeyTurn() As Decimal
            Get
                Return CType(Me("KeyTurn"),Decimal)
            End Get
            Set(ByVal value As Decimal)
                Me("KeyTurn") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("77")>  _
        Public Property KeyMap() As Decimal
            Get
                Return CType(Me("KeyMap"),Decimal)
            End Get
            Set(ByVal value As Decimal)
                Me("KeyMap") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("72")>  _
        Public Property KeyHistory() As Decimal
            Get
                Return CType(Me("KeyHistory"),Decimal)
            End Get
            Set(ByVal value As Decimal)
                Me("KeyHistory") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("83")>  _
        Public Property KeyShoot() As Decimal
            Get
                Return CType(Me("KeyShoot"),Decimal)
            End Get
            Set(ByVal value As Decimal)
                Me("KeyShoot") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("75")>  _
        Public Property KeyKindling() As Decimal
            Get
                Return CType(Me("KeyKindling"),Decimal)
            End Get
            Set(ByVal value As Decimal)
                Me("KeyKindling") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("82")>  _
        Public Property KeyLongRest() As Decimal
            Get
                Return CType(Me("KeyLongRest"),Decimal)
            End Get
            Set(ByVal value As Decimal)
                Me("KeyLongRest") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("190")>  _
        Public Property KeyFoot() As Decimal
            Get
                Return CType(Me("KeyFoot"),Decimal)
            End Get
            Set(ByVal value As Decimal)
                Me("KeyFoot") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("73")>  _
        Public Property KeyItem() As Decimal
            Get
                Return CType(Me("KeyItem"),Decimal)
            End Get
            Set(ByVal value As Decimal)
                Me("KeyItem") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("68")>  _
        Public Property KeyDrop() As Decimal
            Get
                Return CType(Me("KeyDrop"),Decimal)
            End Get
            Set(ByVal value As Decimal)
                Me("KeyDrop") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("84")>  _
        Public Property KeyThrows() As Decimal
            Get
                Return CType(Me("KeyThrows"),Decimal)
            End Get
            Set(ByVal value As Decimal)
                Me("KeyThrows") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("78")>  _
        Public Property KeyNamed() As Decimal
            Get
                Return CType(Me("KeyNamed"),Decimal)
            End Get
            Set(ByVal value As Decimal)
                Me("KeyNamed") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("69")>  _
        Public Property KeyEat() As Decimal
            Get
                Return CType(Me("KeyEat"),Decimal)
            End Get
            Set(ByVal value As Decimal)
                Me("KeyEat") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("74")>  _
        Public Property KeyJet() As Decimal
            Get
                Return CType(Me("KeyJet"),Decimal)
            End Get
            Set(ByVal value As Decimal)
                Me("KeyJet") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("87")>  _
        Public Property KeyWear() As Decimal
            Get
                Return CType(Me("KeyWear"),Decimal)
            End Get
            Set(ByVal value As Decimal)
                Me("KeyWear") = value
            End Set
        End Property
    End Class
End Namespace

Namespace My
    
    <Global.Microsoft.VisualBasic.HideModuleNameAttribute(),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Friend Module MySettingsProperty
        
        <Global.System.ComponentModel.Design.HelpKeywordAttribute("My.Settings")>  _
        Friend ReadOnly Property Settings() As Global.prjDungeon.My.MySettings
            Get
                Return Global.prjDungeon.My.MySettings.Default
            End Get
        End Property
    End Module
End Namespace
