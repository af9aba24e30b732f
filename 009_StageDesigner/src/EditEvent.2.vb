Imports RunEng.ProgList
Partial Public Class EditEvent
    Inherits System.Windows.Forms.UserControl
    Implements System.ComponentModel.INotifyPropertyChanged

    Dim lEditOutsideEventList As Boolean = False
    Dim InitializingNew As Boolean = True
    Dim frmShowComment As New frmShowText("", "コメント", True, False)
    Dim flgEventBlockMode As Boolean = False
    Friend WithEvents EventEditHistory As New ManageUndoRedo()
    Dim WithEvents copyProc As CopyEventTools.CopyEvent
    Dim CopyEventBuffer As New RunEng.CounterList(Of RunEng.EventList.EventListItem)
#Region "分割長の処理系"

    ''' <summary>
    ''' -1 means no distance is waiting to be applied. Values set before Load are kept here and
    ''' applied in EditEvent_Load.
    ''' </summary>
    Dim bufSplitDist_Main As Integer = -1
    Dim bufSplitDist_Right As Integer = -1
    Dim bufSplitDist_Param As Integer = -1
    Dim isLoaded As Boolean = False

    ''' <summary>
    ''' 上下に画面を分割している部分の境界線のYの場所
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks>隠す設定時は現在の境界線の場所を控えておき、復帰時に、控えておいた場所に境界線を戻します。</remarks>
    Public Property SplitDistance_Main As Integer
        Get
            ' Before Load this returns the buffered value, which is -1 if nothing has been set
            ' yet.
            If isLoaded Then
                Return Me.spcObjectEvent.SplitterDistance
            Else
                Return bufSplitDist_Main
            End If
        End Get
        Set(value As Integer)
            If isLoaded Then
                ' Only a Successful check moves the splitter. Any other result leaves the splitter
                ' and the buffer unchanged and raises no PropertyChanged.
                Select Case ChkSplitContainer.CheckIsSplitChangePossibility(Me.spcObjectEvent, value)
                    Case ChkSplitContainer.CheckResult.Successful
                        Me.spcObjectEvent.SplitterDistance = value
                        ' Cleared so a value that has already been applied does not count as
                        ' pending.
                        bufSplitDist_Main = -1
                        RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs("SplitDistance_Main"))
                End Select
            Else
                ' Before Load only the last value set is kept. The splitter is not touched until
                ' Load runs.
                bufSplitDist_Main = value
            End If
        End Set
    End Property


#End Region

    Dim flgFocusAfterAcceptParam As Boolean = False
    Dim flgProcessChange As Boolean = False
    Dim SearchMode As Boolean = False

    Public Sub New()
        ' Stays True only while the constructor runs; it is set to False once the component is
        ' built.
        InitializingNew = True
        InitializeComponent()
        treEventParts.ShowParts = RunEng.EventEngine.EventDB
        ' The control starts disabled and is only enabled outside this constructor.
        Me.Enabled = False
        pnlStartInfo.Visible = True
        InitializingNew = False
        btnAddrGet.Visible = False
    End Sub

    Private Sub EditEvent_Load(sender As Object, e As System.EventArgs) Handles MyBase.Load
        ' Set before the buffered values are applied, because the setters only buffer again while
        ' this flag is False.
        isLoaded = True
        If bufSplitDist_Right > 0 Then
            SplitDistance_RightPain = bufSplitDist_Right
        End If
        ' Only positive values are applied, so 0 or the -1 default leaves the splitter where the
        ' designer put it.
        If bufSplitDist_Main > 0 Then
            SplitDistance_Main = bufSplitDist_Main
        End If
        If bufSplitDist_Param > 0 Then
            bufSplitDist_Param = bufSplitDist_Param
        End If
    End Sub

End Class
