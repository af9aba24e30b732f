' Drives an enemy-like moving object along an ordered list of RouteStack segments and also serves
' the route editor. RunRoutes is meant to be called once per step. On the first call after a
' reset, it raises StartRoute, links each reverse segment to its mirror, refreshes the segments
' and captures gravity. After that, each call invokes the current segment and advances lRunCount
' when that segment reports Finish. The navigate item's Hit event sets a cancel flag, and the next
' RunRoutes call consumes it. Coordinate helpers turn relative and absolute segment ends into
' start-relative offsets or screen points for hit-testing, dragging and drawing. A shared
' prototype list turns saved segment IDs back into segments when text is loaded.
Imports System.Drawing

''' <summary>
''' 敵キャラクタの1動作をあらわすもの
''' </summary>
''' <remarks></remarks>
<Serializable()>
Public Class RouteInformation
    Inherits CounterList(Of RouteStack)
    Implements ICloneable, IManageListItem, IDisposable

    ''' <summary>ルートの実行過程を示す：動作中</summary>
    ''' <remarks></remarks>
    Public Enum RunningInformation
        ''' <summary>
        ''' RunRoutes returns Doing while segments remain. It returns Done when the last segment
        ''' finishes or the list is empty, and Canceled on the call that consumes a collision
        ''' signal.
        ''' </summary>
        Doing
        Done
        Canceled
    End Enum

    ''' <summary>
    ''' Index of the segment RunRoutes invokes next. ResetPosition and EndRouteProcess set it to 0,
    ''' and RouteSet sets it directly. PlayingRoute returns Nothing once it is at or past Count.
    ''' </summary>
    Private lRunCount As Integer '実行中index
    ''' <summary>
    ''' WithEvents lets the Hit handler below subscribe to this object. Because the field is
    ''' NonSerialized, it comes back Nothing after deserialization until NavigateItem is assigned
    ''' again.
    ''' </summary>
    <NonSerialized()> Private WithEvents lNavigateItem As IRouteControlParts
    Private lLoopPlay As Boolean = False
    ''' <summary>
    ''' Origin for every relative-to-start calculation. The constructor copies it from the navigate
    ''' item, InitializeStartPosition sets it, and RouteSet can reset it.
    ''' </summary>
    Private lStartPositionX As Integer 'スタートポジション
    Private lStartPositionY As Integer 'スタートポジション

    ''' <summary>
    ''' While True, the next RunRoutes call rebuilds the run state. RefreshRoutes and
    ''' EndRouteProcess set it back to True.
    ''' </summary>
    Private flgInitialize As Boolean = True 'ルーチン呼び出し時にイニシャライズ
    ''' <summary>
    ''' Set by Hit and checked at the top of each RunRoutes step. It is cleared only in the
    ''' initialization block of RunRoutes.
    ''' </summary>
    Private flgCalceled As Boolean = False 'ルーチンキャンセル信号
    ''' <summary>
    ''' Passed on to clones and to CreateMe when segments are rebuilt from saved text.
    ''' </summary>
    Private flgEditMode As Boolean 'エディットモードフラグ

    'ルート開始時の重力有効フラグ
    Private lBackupGravityEnable As Boolean
    ''' <summary>
    ''' Result of the latest RunRoutes transition, exposed through PlayingInformation.
    ''' </summary>
    Private lPlayingInformation As RunningInformation = RunningInformation.Done
    ''' <summary>
    ''' Holds the MotionID behind the ID property. Its text form is the second line of the save
    ''' format.
    ''' </summary>
    Private lMotionIdentity As New Param_Motion

    Public Declare Function timeGetTime Lib "WINMM.dll" Alias "timeGetTime" _
        () As Integer

    Public Delegate Sub NextRoute(Index As Integer)
    ''' <summary>
    ''' Called with lRunCount when a segment finishes, before the index advances, so it receives the
    ''' finished segment's index. On the cancel path it is called after EndRouteProcess, so it
    ''' receives 0.
    ''' </summary>
    Public SendNextRoute As NextRoute

    ''' <summary>ルートリストへデータを追加したときのイベント</summary>
    ''' <remarks></remarks>
    Public Event AddRoute(sender As Object, e As EventArgs)
    ''' <summary>ルートを初期化したときのイベント</summary>
    ''' <remarks></remarks>
    Public Event StartRoute(sender As Object, e As EventArgs)
    ''' <summary>ルートリストが終端に到達した時のイベント</summary>
    ''' <remarks></remarks>
    Public Event EndRoute(sender As RouteInformation, e As EventArgs)

    ''' <summary>選択されているベクタ操作情報</summary>
    ''' <remarks></remarks>
    Public SelectedVector As Vector
    'VectorSelect用
    Private lSelectedVector_Item As RouteStack = Nothing

    ''' <summary>
    ''' Only meaningful while SelectedVector is not Nothing. CursorCheck overwrites it on every loop
    ''' pass, so after a miss it holds Count - 1.
    ''' </summary>
    Private SelectedVectorItemIndex As Integer

    ''' <summary>オブジェクトが未初期化である状態を表す</summary>
    ''' <remarks></remarks>
    Private Const SELECTED_ITEM_NONE As Integer = -1

    ''' <summary>オブジェクトの終端を表す</summary>
    ''' <remarks></remarks>
    Private Const ROUTEINFO_END As String = "[routeinfoend]"

    ''' <summary>オブジェクトの終端を表す</summary>
    ''' <remarks></remarks>
    Private Const ROUTES_END As String = "[eroute]"

    ''' <summary>クローンを作成します</summary>
    ''' <returns>クローン</returns>
    ''' <remarks></remarks>
    Public Function DeepClone() As RouteInformation
        ' The clone gets no navigate item, so its start position stays (0,0). Name, loop flag, a
        ' deep copy of the motion and a deep copy of each segment are carried over. The caller
        ' must assign NavigateItem, whose setter also wires MoveItem on the copied segments.
        Dim ct As RouteInformation
        Dim i As Integer
        ct = New RouteInformation(Nothing, flgEditMode)

        ct.lMotionIdentity = Me.lMotionIdentity.DeepClone
        ct.lName = Me.lName
        ct.lLoopPlay = Me.lLoopPlay

        For i = 0 To Me.Count - 1
            ct.Add(Me(i).DeepClone)
        Next

        Return ct
    End Function

    ''' <summary>
    ''' MemberwiseClone gives a shallow copy, so reference fields such as lMotionIdentity and
    ''' lNavigateItem are shared with the original. DeepClone is the path that duplicates segments.
    ''' </summary>
    Private Function Clone() As Object Implements ICloneable.Clone
        Return Me.MemberwiseClone()
    End Function

    ''' <summary>使用するモーション（見た目）</summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property MotionIdentity As Param_Motion
        Get
            Return lMotionIdentity
        End Get
        Set(value As Param_Motion)
            ' Replacing the whole object also changes ID, which reads through it.
            lMotionIdentity = value
        End Set
    End Property

    ''' <summary>
    ''' 設定されている動作開始時の初期位置を取得します
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property StartPositionX As Integer
        Get
            Return lStartPositionX
        End Get
    End Property

    ''' <summary>
    ''' 設定されている動作開始時の初期位置を取得します
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property StartPositionY As Integer
        Get
            Return lStartPositionY
        End Get
    End Property

    ''' <summary>ルートリスト内の実行中のオブジェクト</summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property PlayingRoute As RouteStack
        Get
            ' Guards the index, so an empty list or a finished run yields Nothing instead of an
            ' exception.
            If Me.Count > lRunCount Then
                Return Me(lRunCount)
            Else
                Return Nothing
            End If
        End Get
    End Property

    ''' <summary>リストの進行処理の結果</summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property PlayingInformation As RunningInformation
        Get
            Return lPlayingInformation
        End Get
    End Property

    ''' <summary>敵モーションを識別するためのID</summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property ID As Integer Implements IManageListItem.ID
        Get
            ' ID has no storage of its own; it lives inside the motion object.
            Return lMotionIdentity.MotionID
        End Get
        Set(value As Integer)
            lMotionIdentity.MotionID = value
        End Set
    End Property

    ''' <summary>敵モーション名</summary>
    ''' <remarks></remarks>
    Dim lName As String
    Public Property Name As String
        Get
            Return lName
        End Get
        Set(value As String)
            lName = value
        End Set
    End Property

    ''' <summary>移動オブジェクト</summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property NavigateItem As IRouteControlParts
        Get
            Return lNavigateItem
        End Get
        Set(value As IRouteControlParts)
            ' Only segments already in the list are updated here. MakeReverseRoute sets MoveItem
            ' itself on the segments it creates.
            lNavigateItem = value

            Dim i As Integer
            For i = 0 To Me.Count - 1
                Me(i).MoveItem = value
            Next
        End Set
    End Property

    ''' <summary>
    ''' Shared by every instance and filled once by RegistrationRouteParts. InputLoadStr looks up
    ''' saved segment IDs in it and calls CreateMe on the match.
    ''' </summary>
    Private Shared lRouteList As New ItemManageList(Of RouteStack)
    ''' <summary>ルートリスト</summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared ReadOnly Property RouteList As ItemManageList(Of RouteStack)
        Get
            Return RouteInformation.lRouteList
        End Get
    End Property

    ''' <summary>ルートを最後までループして実行するか否か</summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property LoopPlay As Boolean
        Get
            Return lLoopPlay
        End Get
        Set(value As Boolean)
            lLoopPlay = value
        End Set
    End Property

    ''' <summary>
    ''' スタート座標を移動オブジェクトから取得し、設定する
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub InitializeStartPosition()
        ' When there is no navigate item, nothing changes and the start stays at its previous
        ' value, or (0,0) for a new instance.
        If lNavigateItem IsNot Nothing Then
            lStartPositionX = lNavigateItem.X
            lStartPositionY = lNavigateItem.Y
        End If
    End Sub

    ''' <summary>
    ''' スタート座標を引数で指定された値で設定する
    ''' </summary>
    ''' <param name="setX"></param>
    ''' <param name="setY"></param>
    ''' <remarks></remarks>
    Public Sub InitializeStartPosition(setX As Integer, setY As Integer)
        lStartPositionX = setX
        lStartPositionY = setY
    End Sub

    ''' <summary>
    ''' リバースルートを構築します
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub MakeReverseRoute()
        Dim newItem As RouteStack
        ' Integer conversion rounds to even, so Count 3 gives 2 and Count 1 gives 0. The
        ' comparison below is against this rounded half.
        Dim SortCount As Integer = Me.Count / 2
        Dim ExistCount As Integer = 0

        Dim i As Integer
        Dim j As Integer
        Dim j2 As Integer
        Dim lastAbsolutePoint As Point

        For i = 0 To Me.Count - 1
            If Me(i).ReverseRoute = False Then
                ExistCount += 1
            End If
        Next

        ' For example, with 3 forward segments and no reverse ones, ExistCount is 3 and SortCount
        ' is 2. Three empty slots are appended (Count becomes 6) for the mirrored items. Once
        ' reverse items exist, the counts match and the slots are reused in place.
        If ExistCount <> SortCount Then
            For j = 0 To ExistCount - 1
                Me.Add(Nothing)
            Next
        End If

        Dim Rt As New RouteInformation(Me.lNavigateItem, flgEditMode) 'rateは暫定
        ' Each forward segment j2 produces a reversed item stored at the mirror slot Count - j2 -
        ' 1. With Count 6, segment 0 goes to slot 5, segment 1 to slot 4 and segment 2 to slot 3.
        For j2 = 0 To Me.Count / 2 - 1
            If Me(j2).PositionUnit = RouteStack.PositionUnitMode.Absolute Then
                ' An absolute segment is given the screen point where it begins. For the first
                ' segment that is the navigate item's current position. Otherwise it is the start
                ' position plus the cumulative end offset of the previous segment.
                If j2 = 0 Then
                    lastAbsolutePoint.X = Me.lNavigateItem.X
                    lastAbsolutePoint.Y = Me.lNavigateItem.Y
                Else
                    lastAbsolutePoint = getAbsoluteRouteEndPosition(j2 - 1)
                    lastAbsolutePoint.X = lastAbsolutePoint.X + Me.lStartPositionX
                    lastAbsolutePoint.Y = lastAbsolutePoint.Y + Me.lStartPositionY
                End If

                newItem = Me(j2).MakeReverseRoute(lastAbsolutePoint.X, lastAbsolutePoint.Y)
            Else
                newItem = Me(j2).MakeReverseRoute
            End If

            With newItem
                ' When regenerating over existing reverse items, their animation, slow-down, end
                ' mode, ID, name and next-event settings are carried onto the new item. Freshly
                ' appended Nothing slots keep the new item's own values.
                If Me(Me.Count - j2 - 1) IsNot Nothing Then
                    .AnimationID = Me(Me.Count - j2 - 1).AnimationID
                    .AutoSlowDown = Me(Me.Count - j2 - 1).AutoSlowDown
                    .EndMode = Me(Me.Count - j2 - 1).EndMode
                    .ID = Me(Me.Count - j2 - 1).ID
                    .Name = Me(Me.Count - j2 - 1).Name
                    .NextEventStartId = Me(Me.Count - j2 - 1).NextEventStartId
                End If
            End With


            If newItem IsNot Nothing Then
                newItem.MoveItem = Me.NavigateItem
                Rt.Add(newItem)
                Me(Me.Count - j2 - 1) = newItem
            End If
        Next

    End Sub

    ''' <summary>
    ''' 指定インデックスのルートの終点が絶対座標の場合に、スタート地点から見た座標に再設定します
    ''' </summary>
    ''' <param name="index"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function ModefyLastEndPosAtStartPos(index As Integer) As Boolean
        ' Rewrites the end vector of segment index so the cumulative path returns to the start
        ' position. For example, if the earlier ends are (30,10) and (-5,20), their sum is (25,30)
        ' and the target becomes (-25,-30). It returns False without changes if index is out of
        ' range, its end vector is disabled, any segment up to index is absolute, or an earlier
        ' end vector is Nothing.
        Dim ModifyPosX As Integer = 0
        Dim ModifyPosY As Integer = 0
        Dim i As Integer
        Dim flgError As Boolean = False
        Dim route As RouteStack
        If index < 0 Or index >= Me.Count Then
            Return False
        Else
            If Me(index).EndPositionVecEnable = False Then
                Return False
            End If

            For i = 0 To index
                If Me(i).PositionUnit = RouteStack.PositionUnitMode.Absolute Then
                    flgError = True
                End If
            Next
            If flgError Then Return False

            For i = 0 To index - 1
                If Me(i).EndPositionVec Is Nothing Then
                    flgError = True
                    Exit For
                End If

                ModifyPosX += Me(i).EndPositionVec.X1
                ModifyPosY += Me(i).EndPositionVec.Y1
            Next
            If flgError Then Return False

            route = Me(index)
            route.EndPositionVec.X1 = -ModifyPosX
            route.EndPositionVec.Y1 = -ModifyPosY

            Return True
        End If
    End Function

    ''' <summary>
    ''' ルートを再構築します
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub RefreshRoutes()
        Dim i As Integer

        ' RouteRefresh and then RouteEnd run on every segment, and the run is marked for
        ' reinitialization.
        For i = 0 To Me.Count - 1
            Me(i).RouteRefresh()
            Me(i).RouteEnd()
        Next

        flgInitialize = True
    End Sub

    ''' <summary>指定座標にVectorが含まれるか</summary>
    ''' <param name="CursorX"></param>
    ''' <param name="CursorY"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function CursorCheck(CursorX As Integer, CursorY As Integer) As Vector
        ' Returns the first segment vector under the cursor and remembers it and its owner for
        ' ChangeVectorForCursor and SelectedVectorRoute_EndEdit. A relative segment is tested in
        ' its local frame: cursor minus (start offset + navigate item's current position). For
        ' example, with the item at (100,50), an offset of (20,0) and the cursor at (130,60), the
        ' test point is (10,10). An absolute segment gets the raw cursor.
        Dim RouteEnd As Vector = Nothing
        Dim i As Integer
        Dim lastAbsolutePoint As Point

        SelectedVector = Nothing
        SelectedVectorItemIndex = SELECTED_ITEM_NONE

        For i = 0 To Me.Count - 1
            lastAbsolutePoint = getAbsoluteRouteStartPosition(i)
            If Me(i).PositionUnit = RouteStack.PositionUnitMode.Relativity Then
                RouteEnd = Me(i).CursorPointCheck(CursorX - (lastAbsolutePoint.X + Me.lNavigateItem.X), CursorY - (lastAbsolutePoint.Y + Me.lNavigateItem.Y))
            Else
                RouteEnd = Me(i).CursorPointCheck(CursorX, CursorY)
            End If

            SelectedVector = RouteEnd
            SelectedVectorItemIndex = i
            If RouteEnd IsNot Nothing Then
                lSelectedVector_Item = Me(i)
                Exit For
            Else
                lSelectedVector_Item = Nothing
            End If
        Next

        Return RouteEnd
    End Function

    Public Sub SelectedVectorRoute_EndEdit()
        ' Commits the drag only when both a vector and its owning segment were found by
        ' CursorCheck.
        If (Me.SelectedVector Is Nothing = False) And (lSelectedVector_Item Is Nothing = False) Then
            lSelectedVector_Item.EndEditVector(Me.SelectedVector)
        End If
    End Sub

    ''' <summary>内部データをセーブ用（文字列）に変換する</summary>
    ''' <returns>データ（文字列）</returns>
    ''' <remarks></remarks>
    Public Function OutputSaveStr() As String
        ' Format: name, motion text, and the loop flag as True or False. Then each segment
        ' contributes its ID line, its own text and the ROUTEINFO_END marker. ROUTES_END comes
        ' last, with no trailing line break. InputLoadStr reads exactly this order.
        Dim Str As String = ""
        Dim i As Integer

        Str &= Name & vbCrLf
        Str &= lMotionIdentity.OutputSaveStr & vbCrLf
        Str &= lLoopPlay & vbCrLf

        For i = 0 To Me.Count - 1
            Str &= Me(i).ID & vbCrLf
            Str &= Me(i).OutputSaveStr & vbCrLf
            Str &= ROUTEINFO_END & vbCrLf
        Next
        Str &= ROUTES_END

        Return Str
    End Function

    ''' <summary>セーブデータ（文字列）から内部データを再構築する</summary>
    ''' <param name="str">セーブデータ（文字列）</param>
    ''' <remarks></remarks>
    Public Sub InputLoadStr(str As String)
        ' Segments are appended to whatever the list already holds, and it is not cleared first.
        Dim RouteID As Integer
        Dim ItemDate As String
        Dim Input As String
        Dim IO As New IO.StringReader(str)
        Dim newItem As RouteStack

        Try
            Me.Name = IO.ReadLine
            lMotionIdentity.InputLoadStr(IO.ReadLine)
            Me.lLoopPlay = CBool(IO.ReadLine)

            Do
                Input = IO.ReadLine
                ' In VB string comparison Nothing equals an empty string, so both the end of input
                ' and a blank line stop reading. The same applies inside the segment loop below.
                If (Input = ROUTES_END) Or (Input = Nothing) Then
                    Exit Do
                Else
                    RouteID = CInt(Input)

                    ItemDate = ""
                    'ルートリスト間の終わりまで読み込み
                    Do
                        Input = IO.ReadLine
                        If (Input = ROUTEINFO_END) Or (Input = Nothing) Then
                            Exit Do
                        Else
                            ' A segment's lines are rejoined with CRLF and handed as one block to
                            ' that segment's own InputLoadStr.
                            ItemDate &= Input & vbCrLf
                        End If
                    Loop

                    ' Creates a fresh segment of the registered type matching the saved ID, in
                    ' this instance's edit mode.
                    newItem = lRouteList(RouteID).CreateMe(flgEditMode)
                    newItem.InputLoadStr(ItemDate)
                    Me.Add(newItem)
                End If
            Loop
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' ルート全てに対してカーソルとの当たり判定を行い、最初に触れたオブジェクトのインデックスを返す
    ''' </summary>
    ''' <param name="CursorX">識別X座標</param>
    ''' <param name="CursorY">識別Y座標</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function CursorIndexCheck(CursorX As Integer, CursorY As Integer) As Integer
        ' Unlike CursorCheck, this translates the cursor into the local frame for absolute
        ' segments too, and it leaves the selection untouched. It returns -1 when nothing is hit.
        Dim RetIndex As Integer = -1
        Dim i As Integer
        Dim lastAbsolutePoint As Point

        For i = 0 To Me.Count - 1
            lastAbsolutePoint = getAbsoluteRouteStartPosition(i)
            If Me(i).CursorPointCheck(CursorX - (lastAbsolutePoint.X + Me.lNavigateItem.X), CursorY - (lastAbsolutePoint.Y + Me.lNavigateItem.Y)) IsNot Nothing Then
                RetIndex = i
                Exit For
            End If
        Next

        Return RetIndex
    End Function

    ''' <summary>
    ''' 選択しているベクタを座標に移動する
    ''' </summary>
    ''' <param name="CursorX"></param>
    ''' <param name="CursorY"></param>
    ''' <remarks></remarks>
    Public Sub ChangeVectorForCursor(CursorX As Integer, CursorY As Integer)
        ' Inverse of the CursorCheck transform. A relative vector becomes the cursor minus
        ' (navigate item position + segment start offset), and an absolute vector takes the raw
        ' cursor. It requires SelectedVectorItemIndex to be valid.
        If SelectedVector IsNot Nothing Then
            If Me(SelectedVectorItemIndex).PositionUnit = RouteStack.PositionUnitMode.Relativity Then
                Dim lastAbsolutePoint As New Point(0, 0)
                lastAbsolutePoint = getAbsoluteRouteStartPosition(SelectedVectorItemIndex)
                SelectedVector.X1 = CursorX - (lNavigateItem.X + lastAbsolutePoint.X)
                SelectedVector.Y1 = CursorY - (lNavigateItem.Y + lastAbsolutePoint.Y)
            Else
                SelectedVector.X1 = CursorX
                SelectedVector.Y1 = CursorY
            End If
        End If
    End Sub

    ''' <summary>
    ''' リバースルートが含まれるか
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function CheckReverseRouteExist() As Boolean
        Dim rs As RouteStack
        Dim ans As Boolean = False

        ' Stops at the first segment flagged as reverse.
        For Each rs In Me
            If rs.ReverseRoute = True Then
                ans = True
                Exit For
            End If
        Next

        Return ans
    End Function

    ''' <summary>リバースルートをすべて削除する</summary>
    ''' <remarks></remarks>
    Public Sub DeleteReverseRoute()
        Dim i As Integer

        If Me.Count > 0 Then
            Do
                ' After RemoveAt, the next item shifts into index i, so i only advances past kept
                ' items. The loop ends when i reaches Count.
                If Me(i).ReverseRoute = True Then
                    Me.RemoveAt(i)
                Else
                    i += 1
                End If
            Loop Until Me.Count <= i
        End If
    End Sub

    ''' <summary>リバースルートがあればリバースルート以降削除しリバールート再生成</summary>
    ''' <remarks></remarks>
    Public Sub ReverseRouteCheck()
        Dim flgDelete As Boolean = False
        Dim i As Integer

        If Me.Count > 0 Then
            '抜ける部分を無理やりループとして構成している
            Do
                ' Stops at the first reverse segment. Continue Do keeps scanning while items
                ' remain, and Exit Do ends the scan otherwise. Nothing is removed here; finding a
                ' reverse segment only triggers MakeReverseRoute.
                If Me(i).ReverseRoute = True Then
                    flgDelete = True
                Else
                    i += 1
                    If Me.Count > i Then
                        Continue Do
                    End If
                End If
                Exit Do
            Loop

            If flgDelete = True Then
                MakeReverseRoute()
            End If
        End If
    End Sub

    ''' <summary>
    ''' 設定されたスタート時の座標に初期化する
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub ResetPosition()
        ' Requires a navigate item. The run is rewound to segment 0, but flgInitialize is left as
        ' it is.
        lNavigateItem.X = lStartPositionX
        lNavigateItem.Y = lStartPositionY
        lNavigateItem.InitializeMoveVector()
        lNavigateItem.InitializePositionVector()
        lRunCount = 0
    End Sub

    ''' <summary>
    ''' 指定Indexの位置に移動し、スタートポジションを再設定する
    ''' </summary>
    ''' <param name="Index"></param>
    ''' <remarks></remarks>
    Public Sub RouteSet(Index As Integer, Optional flgInitializeStartPos As Boolean = True)
        ' Jumps to segment Index by moving the navigate item from its current position by that
        ' segment's start offset. For example, from (100,100) with segment 0 ending at relative
        ' (50,0), RouteSet(1) moves it to (150,100) and records (100,100) as the start. Since
        ' RunRoutes initialization leaves lRunCount alone, the run resumes from Index. Index 0 or
        ' below does nothing.
        If Index > 0 Then
            Dim sX As Integer = NavigateItem.X
            Dim sY As Integer = NavigateItem.Y
            Dim p As Point = getAbsoluteRouteStartPosition(Index)
            NavigateItem.X = NavigateItem.X + p.X
            NavigateItem.Y = NavigateItem.Y + p.Y
            lRunCount = Index
            Me.RefreshRoutes()
            NavigateItem.InitializeMoveVector()
            NavigateItem.InitializePositionVector()
            If flgInitializeStartPos Then
                lStartPositionX = sX
                lStartPositionY = sY
            End If
        End If
    End Sub

    ''' <summary>移動オブジェクトが進行方向に対して衝突した場合にキャンセル信号を立てる</summary>
    ''' <remarks></remarks>
    Private Sub Hit(sender As Object, e As HitEventArgs) Handles lNavigateItem.Hit
        If Me.Count = 0 Then Exit Sub

        Dim HitValue As Vector
        Dim SpdVec As Vector

        ' Converts the collision side into a direction vector. None and unknown values become
        ' (0,0).
        Select Case e.HitType
            Case HitEventArgs.Hits.Top
                HitValue = New Vector(0, -1)
            Case HitEventArgs.Hits.Bottom
                HitValue = New Vector(0, 1)
            Case HitEventArgs.Hits.Left
                HitValue = New Vector(1, 0)
            Case HitEventArgs.Hits.Right
                HitValue = New Vector(-1, 0)
            Case Else
                HitValue = New Vector(0, 0)
        End Select

        SpdVec = e.RefSpdVec
        ' 誤差を減らすため小数点以下第７位で打ち切り（暫定）
        If Math.Abs(SpdVec.X1) < 0.0000001 Then
            SpdVec.X1 = 0
        End If
        If Math.Abs(SpdVec.Y1) < 0.0000001 Then
            SpdVec.Y1 = 0
        End If

        ' 外積で速度ベクトルとヒットベクトルの方向を調べる
        ' 斜めに激突した場合に発生する埋り込みの防止も兼ねる(残り誤差軽減のためも)
        If VectorManage.VectorMultiplication(HitValue, SpdVec) < 0 And VectorManage.VectorLength(SpdVec) > 0.0000001 Then
            flgCalceled = True
        End If
    End Sub

    ''' <summary>
    ''' 保持している全てのルートを実行する
    ''' </summary>
    ''' <returns>0 = 実行中、1 = 終了、2 = キャンセル</returns>
    ''' <remarks></remarks>
    Public Function RunRoutes() As RunningInformation
        Dim ans As RunningInformation = RunningInformation.Doing
        Dim RetI As IRouteStackInvoke.ResultRoute

        ' An empty list reports Done without raising StartRoute or touching the navigate item.
        If Me.Count = 0 Then
            Return RunningInformation.Done
        End If

        '初期化フラグが有効な場合ルート再構築
        If flgInitialize = True Then
            RaiseEvent StartRoute(Me, New System.EventArgs)
            '走らせる方向が逆の場合
            Dim flgReverseRoute As Boolean = False
            Dim ReverseCount As Integer = 1
            Const uTurnPoint As Integer = 2

            Dim j As Integer
            For j = 0 To Me.Count - 1
                ' Linking happens only when the first reverse segment sits exactly at Count / 2.
                ' With Count 6 and the reverse starting at 3, segment 3 links to 2, 4 to 1 and 5
                ' to 0 (j - ReverseCount * 2 + 1).
                If Me(j).ReverseRoute = True And flgReverseRoute = False Then
                    If j * uTurnPoint = Me.Count Then
                        flgReverseRoute = True
                    End If
                End If

                If flgReverseRoute = True Then
                    Me(j).ReverseItemParent = Me(j - ReverseCount * uTurnPoint + 1)
                    ReverseCount += 1
                End If
            Next

            lPlayingInformation = RunningInformation.Doing
            ' RefreshRoutes sets flgInitialize back to True, so clearing it has to come after this
            ' call.
            RefreshRoutes()
            lNavigateItem.InitializeMoveVector()
            lNavigateItem.InitializePositionVector()
            ' Captures gravity at run start so the cancel path can restore it.
            lBackupGravityEnable = lNavigateItem.GravityEnable

            flgInitialize = False
            flgCalceled = False
        End If

        If flgCalceled = True Then
            'キャンセルシグナル受信時の処理
            lNavigateItem.GravityEnable = lBackupGravityEnable
            ' EndRouteProcess resets lRunCount and sets PlayingInformation to Done. Both
            ' assignments below then override the result to Canceled.
            EndRouteProcess()
            ans = RunningInformation.Canceled
            lPlayingInformation = RunningInformation.Canceled
            If SendNextRoute IsNot Nothing Then
                SendNextRoute(lRunCount)
            End If
        Else
            '総当り処理開始
            RetI = Me(lRunCount).Invoke()

            '1ルート終了時の処理（次のルートへの処理）
            If RetI = IRouteStackInvoke.ResultRoute.Finish Then
                If SendNextRoute IsNot Nothing Then
                    SendNextRoute(lRunCount)
                End If

                '全ルート終了時の処理（最初に戻るか処理終了をTRUEで返す）
                If Me.Count - 1 <= lRunCount Then
                    EndRouteProcess()
                    ans = RunningInformation.Done
                Else
                    lRunCount += 1
                End If

                ' Keeps the index non-negative.
                If lRunCount < 0 Then lRunCount = 0
            End If

        End If

        Return ans
    End Function

    ''' <summary>
    ''' ルートが完了した時の処理
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub EndRouteProcess()
        ' The index is reset before EndRoute is raised, so handlers see segment 0 as PlayingRoute
        ' while PlayingInformation still holds its previous value.
        lRunCount = 0
        RaiseEvent EndRoute(Me, New EventArgs)

        lPlayingInformation = RunningInformation.Done
        ' PlayingInformation becomes Done, and the initialize flag marks the restart.
        flgInitialize = True
    End Sub

    ''' <summary>指定インデックスのルートの開始座標（スタート地点からの相対）を取得する</summary>
    ''' <param name="Index"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function getAbsoluteRouteStartPosition(Index As Integer) As Point
        ' Sums the ends of the segments before Index as an offset from the start position. A
        ' relative end adds directly. An absolute end holds a screen point, so the running sum is
        ' moved onto that point minus start. For example, with start (100,100), relative (20,0)
        ' and then absolute (150,130), the sum becomes (20,0) and then (50,30). Index 0 gives
        ' (0,0). CInt rounds fractional components.
        Dim lastAbsolutePoint As New Point(0, 0)

        Dim i As Integer
        For i = 0 To Index - 1
            If Me(i).PositionUnit = RouteStack.PositionUnitMode.Relativity Then
                lastAbsolutePoint.X += CInt(Me(i).EndPositionVec.X1)
                lastAbsolutePoint.Y += CInt(Me(i).EndPositionVec.Y1)
            Else
                lastAbsolutePoint.X += CInt(Me(i).EndPositionVec.X1 - (lStartPositionX + lastAbsolutePoint.X))
                lastAbsolutePoint.Y += CInt(Me(i).EndPositionVec.Y1 - (lStartPositionY + lastAbsolutePoint.Y))
            End If
        Next

        Return lastAbsolutePoint

    End Function

    ''' <summary>
    ''' 最後のRouteに終点を付加した時の座標を取得する
    ''' </summary>
    ''' <param name="EndX"></param>
    ''' <param name="EndY"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function PutEndPointForInquiry(EndX As Integer, EndY As Integer) As Point
        ' Subtracts the last segment's end offset from the given point. For example, with an end
        ' offset of (50,30) and an input of (80,40), the result is (30,10).
        Dim setPos As New Point(EndX, EndY)
        Dim showPos As Point

        showPos = getAbsoluteRouteEndPosition(Me.Count - 1)
        setPos.X = setPos.X - showPos.X
        setPos.Y = setPos.Y - showPos.Y

        Return setPos
    End Function

    ''' <summary>
    ''' 追加する座標を相対化、絶対化した場合の座標を返す
    ''' </summary>
    ''' <param name="EndX"></param>
    ''' <param name="EndY"></param>
    ''' <param name="SetUnit"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetPutEndPoint(EndX As Integer, EndY As Integer, SetUnit As RouteStack.PositionUnitMode) As Point
        Dim setPos As Point

        ' Absolute points pass through unchanged. Relative ones get the same subtraction as
        ' PutEndPointForInquiry.
        If SetUnit = RouteStack.PositionUnitMode.Absolute Then
            setPos.X = EndX
            setPos.Y = EndY
        Else
            setPos.X = EndX
            setPos.Y = EndY

            Dim showPos As Point
            showPos = getAbsoluteRouteEndPosition(Me.Count - 1)
            setPos.X = setPos.X - showPos.X
            setPos.Y = setPos.Y - showPos.Y
        End If

        Return setPos
    End Function

    ''' <summary>指定インデックスのルートの終了座標（スタート地点からの相対）を取得する</summary>
    ''' <param name="Index"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function getAbsoluteRouteEndPosition(Index As Integer) As Point
        ' Same accumulation, but including segment Index itself. Index -1, as from an empty list,
        ' returns (0,0).
        Dim lastAbsolutePoint As New Point(0, 0)

        Dim i As Integer
        For i = 0 To Index
            If Me(i).PositionUnit = RouteStack.PositionUnitMode.Relativity Then
                lastAbsolutePoint.X += CInt(Me(i).EndPositionVec.X1)
                lastAbsolutePoint.Y += CInt(Me(i).EndPositionVec.Y1)
            Else
                lastAbsolutePoint.X += CInt(Me(i).EndPositionVec.X1 - (lStartPositionX + lastAbsolutePoint.X))
                lastAbsolutePoint.Y += CInt(Me(i).EndPositionVec.Y1 - (lStartPositionY + lastAbsolutePoint.Y))
            End If
        Next

        Return lastAbsolutePoint

    End Function

    ''' <summary>全てのルートの軌跡線を描く</summary>
    ''' <param name="lShowDevice"></param>
    ''' <remarks></remarks>
    Public Sub RenderLines(lShowDevice As DxDrawSet)
        If Me.Count > 0 Then
            Dim Pos As Point
            Dim i As Integer

            For i = 0 To Me.Count - 1
                ' Only forward segments are drawn, each from its screen start point.
                If Me(i).ReverseRoute = False Then
                    Pos = GetStartPoint(i)
                    Me(i).RenderLine(lShowDevice, Pos.X, Pos.Y)
                End If
            Next
        End If
    End Sub

    ''' <summary>ルートの開始座標を取得する</summary>
    ''' <param name="ItemIndex"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetStartPoint(ItemIndex As Integer) As Point
        Dim lastAbsolutePoint As Point
        Dim ans As New Point

        ' Segment 0 starts at the start position. A later segment starts at the previous segment's
        ' end: taken directly when that segment is absolute, otherwise the start position plus the
        ' cumulative end offset.
        If ItemIndex = 0 Then
            'スタートポジションを返す
            ans.X = lStartPositionX
            ans.Y = lStartPositionY
        Else
            If Me(ItemIndex - 1).PositionUnit = RouteStack.PositionUnitMode.Absolute Then
                ans.X = Me(ItemIndex - 1).EndPositionVec.X1
                ans.Y = Me(ItemIndex - 1).EndPositionVec.Y1
            Else
                lastAbsolutePoint = getAbsoluteRouteEndPosition(ItemIndex - 1)
                ans.X = lStartPositionX + lastAbsolutePoint.X
                ans.Y = lStartPositionY + lastAbsolutePoint.Y
            End If
        End If

        Return ans
    End Function

    ''' <summary>ルートの終了座標を取得する</summary>
    ''' <param name="ItemIndex"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetEndPoint(ItemIndex As Integer) As Point
        Dim lastAbsolutePoint As Point
        Dim ans As New Point

        ' An absolute segment's end vector is already a screen point. A relative segment's end is
        ' the start position plus the cumulative offset through this segment.
        If Me(ItemIndex).PositionUnit = RouteStack.PositionUnitMode.Absolute Then
            ans.X = Me(ItemIndex).EndPositionVec.X1
            ans.Y = Me(ItemIndex).EndPositionVec.Y1
        Else
            lastAbsolutePoint = getAbsoluteRouteEndPosition(ItemIndex)
            ans.X = lStartPositionX + lastAbsolutePoint.X
            ans.Y = lStartPositionY + lastAbsolutePoint.Y
        End If

        Return ans
    End Function

    ''' <summary>
    ''' コンストラクタ
    ''' </summary>
    ''' <param name="setNavigatePutObject">移動オブジェクト</param>
    ''' <param name="setEditMode">エディットモードフラグ</param>
    ''' <remarks></remarks>
    Public Sub New(setNavigatePutObject As IRouteControlParts, setEditMode As Boolean)
        ' setNavigatePutObject may be Nothing, as DeepClone passes it. In that case the start
        ' position stays (0,0) until set later.
        lNavigateItem = setNavigatePutObject
        flgEditMode = setEditMode
        Me.InitializeStartPosition()
        RegistrationRouteParts()
    End Sub

    ''' <summary>ルート一覧を登録する</summary>
    ''' <remarks></remarks>
    Private Sub RegistrationRouteParts()
        With RouteList
            ' Runs only while the shared list is empty, so later instances reuse the same
            ' prototypes. These are the segment types InputLoadStr can recreate.
            If .Count = 0 Then
                .Add(New LineRouteGuider_v2(0, 0, 0, True, 0, 0))
                .Add(New LineRouteGuider)
                .Add(New BezierRouteGuider)
                .Add(New BezierRouteGuider_v2)
                .Add(New ShotRouteGuider)
                .Add(New SinWaveRouteGuider_v2)
                .Add(New StartPointRouteGuider)
                .Add(New CircleRouteGuider)
                .Add(New CircleRouteGuider_v2)
                .Add(New SinWaveRouteGuider)
            End If
        End With
    End Sub

    Private disposedValue As Boolean = False        ' 重複する呼び出しを検出するには

    ' IDisposable
    Protected Overridable Sub Dispose(disposing As Boolean)
        ' An explicit Dispose also disposes every segment. Setting the WithEvents field to Nothing
        ' detaches the Hit handler. Repeated calls do nothing.
        If Not Me.disposedValue Then
            If disposing Then
                ' ここに、明示的に呼び出されるときに解放を許可するコードを挿入します
                Dim i As RouteStack
                For Each i In Me
                    i.Dispose()
                Next
            End If

            ' ここに、共有されているアンマネージ リソースを解放するコードを挿入します
            lNavigateItem = Nothing
        End If
        Me.disposedValue = True
    End Sub

#Region " IDisposable Support の Visual Basic コード "
    ' このコードは、破棄可能なパターンを正しく実装できるように Visual Basic によって追加されました。
    Public Sub Dispose() Implements IDisposable.Dispose
        ' このコードを変更しないでください。クリーンアップ コードを上の Dispose(ByVal disposing As Boolean) に入れます。
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
#End Region

End Class

''' <summary>
''' Carries the collision side and the speed vector at impact from the navigate item's Hit event to
''' RouteInformation.Hit.
''' </summary>
Public Class HitEventArgs

    ''' <summary>ヒットの方向を表す</summary>
    ''' <remarks></remarks>
    Public Enum Hits
        None
        Top
        Bottom
        Left
        Right
    End Enum

    Private lHitType As Hits
    ''' <summary>
    ''' Hit writes X1 and Y1 on the object returned by RefSpdVec. If Vector is a reference type, the
    ''' raiser's vector changes too.
    ''' </summary>
    Private lrefSpdVec As Vector

    Public ReadOnly Property RefSpdVec As Vector
        Get
            Return lrefSpdVec
        End Get
    End Property

    Public ReadOnly Property HitType As Hits
        Get
            Return lHitType
        End Get
    End Property

    Public Sub New(ByVal setHitType As Hits, ByVal setSpdVec As Vector)
        lHitType = setHitType
        lrefSpdVec = setSpdVec
    End Sub

End Class
