Imports System.IO

''' <summary>
''' エンジンとデザイナが共通で使う定数(ファイルヘッダ、バージョン、パス、ヘルプファイル名)です。
''' </summary>
Public Module Define

#Region "バージョン"
    ''' <summary>
    ''' 実行中のアプリケーションのバージョン番号を区切り無しで並べた数字の文字列です(1.2.3.4 なら "1234")。
    ''' Projects.LoadProject がプロジェクトファイルのヘッダと比べる値と同じ作り方をしているため、
    ''' 同じアプリケーションで保存したファイルは同じ版として読み込まれます。
    ''' </summary>
    Public ReadOnly Property AppVersion() As String
        Get
            With My.Application.Info.Version
                Return .Major & .Minor & .Build & .Revision
            End With
        End Get
    End Property

    ''' <summary>
    ''' 人が読むためのバージョン表記です(例: "Ver 1.2.3 (BugFix 4)")。エラー報告などに使います。
    ''' </summary>
    Public ReadOnly Property AppVersion_addBugFixStr() As String
        Get
            With My.Application.Info.Version
                Return "Ver " & .Major & "." & .Minor & "." & .Build & " (BugFix " & .Revision & ")"
            End With
        End Get
    End Property
#End Region

#Region "ファイルヘッダ"
    ''' <summary>
    ''' プロジェクトファイルの先頭行。"/" で区切った1つ目が "StageDesigner"、3つ目がファイルのバージョンです。
    ''' </summary>
    Public ReadOnly Property ProjectFileHeader() As String
        Get
            ' Computed on each access, so the header carries the running application's version
            ' string rather than a stored one.
            Return "StageDesigner/ProjectFile/" & AppVersion
        End Get
    End Property

    ''' <summary>
    ''' オブジェクトファイルの先頭行。読み込み時は読み飛ばされます。
    ''' </summary>
    Public ReadOnly Property ObjectFileHeader() As String
        Get
            ' Uses the same version suffix as the project header; only the second segment differs.
            Return "StageDesigner/ObjectFile/" & AppVersion
        End Get
    End Property

    ''' <summary>
    ''' 旧形式(バージョン0)のマップファイルのシグネチャーです。
    ''' </summary>
    Public Const MapFileHeader As String = "StageDesigner/MapFile/"
#End Region

#Region "パス"
    ''' <summary>
    ''' ゲームがデータ項目を保存・読込するフォルダ。Projects の作成時にプロジェクトの "Sav" フォルダが設定されます。
    ''' </summary>
    Public SaveFilePath As String = ""

    ''' <summary>
    ''' チュートリアルのプロジェクトが置かれるフォルダ
    ''' </summary>
    Public ReadOnly TutorialFilePath As String = Path.Combine(System.Windows.Forms.Application.StartupPath, "Tutorial")
#End Region

#Region "編集画面"
    ''' <summary>
    ''' 当たり判定編集で、オブジェクト自体の大きさを示す矩形の色
    ''' </summary>
    Public ReadOnly ObjectRectColor As Color = Color.Red
#End Region

#Region "ヘルプファイル"
    ''' <summary>
    ''' ヘルプファイルの絶対パスを返します。ヘルプ画面は Uri で開くため、相対パスは使えません。
    ''' </summary>
    Private Function HelpFile(ByVal setName As String) As String
        ' Builds <startup folder>\Help\<name>.html, so "index" gives ...\Help\index.html. The code
        ' does not check whether the file exists.
        Return Path.Combine(Path.Combine(System.Windows.Forms.Application.StartupPath, "Help"), setName & ".html")
    End Function

    ''' <summary>
    ''' Each help path below is computed once, when the module is first used, from the startup
    ''' folder at that moment.
    ''' </summary>
    Public ReadOnly MainPage As String = HelpFile("index")
    Public ReadOnly Help_NewMap As String = HelpFile("NewMap")
    Public ReadOnly HelpFile_UseIf As String = HelpFile("UseIf")
    Public ReadOnly HelpFile_StringEdit As String = HelpFile("StringEdit")
    Public ReadOnly HelpFile_ProgramCalc As String = HelpFile("ProgramCalc")
    Public ReadOnly HelpFile_Picture As String = HelpFile("Picture")
    Public ReadOnly HelpFile_NewProject As String = HelpFile("NewProject")
    Public ReadOnly HelpFile_Motion As String = HelpFile("Motion")
    Public ReadOnly HelpFile_HitRect As String = HelpFile("HitRect")
    Public ReadOnly HelpFile_GameSysSet_StartMap As String = HelpFile("GameSysSet_StartMap")
    Public ReadOnly HelpFile_GameSysSet_SetGravity As String = HelpFile("GameSysSet_SetGravity")
    Public ReadOnly HelpFile_GameSysSet_DispSize As String = HelpFile("GameSysSet_DispSize")
    Public ReadOnly HelpFile_EditSettings As String = HelpFile("EditSettings")
    Public ReadOnly HelpFile_EditScale As String = HelpFile("EditScale")
    Public ReadOnly HelpFile_EditRaiseEvent As String = HelpFile("EditRaiseEvent")
    Public ReadOnly HelpFile_EditMapInfo As String = HelpFile("EditMapInfo")
    Public ReadOnly HelpFile_ObjAnimation As String = HelpFile("ObjAnimation")
    Public ReadOnly HelpFile_MapObjectList As String = HelpFile("MapObjectList")
    Public ReadOnly HelpFile_ConnectPoint As String = HelpFile("ConnectPoint")
    Public ReadOnly HelpFile_ObjEvent As String = HelpFile("ObjEvent")
    Public ReadOnly HelpFile_ObjInfo As String = HelpFile("ObjInfo")
    Public ReadOnly HelpFile_CommonDataBase As String = HelpFile("CommonDataBase")
    Public ReadOnly HelpFile_EditChip As String = HelpFile("EditChip")
    Public ReadOnly HelpFile_EditSound As String = HelpFile("EditSound")
    Public ReadOnly HelpFile_Sound As String = HelpFile("Sound")
    Public ReadOnly HelpFile_Slope As String = HelpFile("Slope")
    Public ReadOnly HelpFile_MapEdit As String = HelpFile("MapEdit")
    ''' <summary>
    ''' This is a separate page from HelpFile_CommonDataBase: CommonDB.html versus
    ''' CommonDataBase.html.
    ''' </summary>
    Public ReadOnly HelpFile_CommonDB As String = HelpFile("CommonDB")
    Public ReadOnly HelpFile_MapChip As String = HelpFile("MapChip")
#End Region

End Module
