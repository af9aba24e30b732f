' A details-mode ListView that shows one row per entry of a RouteInformation and tags each row
' with its RouteStack. Callers supply the route, and optionally a MapObjects, through
' SetReferenceInformation, which rebuilds the rows at once; UpdateRouteInfoList can be called
' again after edits. The animation and end-event columns are filled only when a MapObjects is
' present.
Option Strict On
Imports System.Windows.Forms
Imports System.ComponentModel
Imports RunEng
Public Class RouteListUI
    Inherits ListView
    Private WithEvents lRefRoute As RouteInformation
    Private lRefObj As MapObjects
    Public ReadOnly Property ReferenceRoute As RouteInformation
        Get
            Return lRefRoute
        End Get
    End Property
    Public ReadOnly Property ReferenceObject As MapObjects
        Get
            Return lRefObj
        End Get
    End Property
    ''' <summary>
    ''' Casts the Tag of the first selected row, relying on UpdateRouteInfoList having stored a
    ''' RouteStack there; returns Nothing when no row is selected.
    ''' </summary>
    Public ReadOnly Property SelectedRoute As RouteStack
        Get
            If SelectedItems.Count > 0 Then
                Return CType(SelectedItems(0).Tag, RouteStack)
            Else
                Return Nothing
            End If
        End Get
    End Property
    Public Sub SetReferenceInformation(ByVal setRoute As RouteInformation)
        lRefRoute = setRoute
        UpdateRouteInfoList()
    End Sub
    ''' <summary>
    ''' Also stores the MapObjects used to look up names; the one-argument overload leaves any
    ''' previously stored object in place.
    ''' </summary>
    Public Sub SetReferenceInformation(ByVal setRoute As RouteInformation, ByVal setObj As MapObjects)
        lRefRoute = setRoute
        lRefObj = setObj
        UpdateRouteInfoList()
    End Sub
    Public Sub New()
        MyBase.View = Windows.Forms.View.Details
        MyBase.FullRowSelect = True

        MyBase.Columns.Add("順序", 40)
        MyBase.Columns.Add("ルート", 120)
        MyBase.Columns.Add("アニメーション", 120)
        MyBase.Columns.Add("終了時発生イベント", 120)
    End Sub
    ''' <summary>
    ''' With SelectHold, the selected RouteStack is remembered by reference before the rows are
    ''' cleared and reselected when met again, so refreshing after a rename keeps the same entry
    ''' highlighted.
    ''' </summary>
    Public Sub UpdateRouteInfoList(Optional ByVal SelectHold As Boolean = False)
        If lRefRoute Is Nothing Then Exit Sub
        Dim selectItem As RouteStack = Nothing
        Try
            If SelectHold = True And SelectedRoute IsNot Nothing Then selectItem = SelectedRoute

            Items.Clear()
            For i As Integer = 0 To lRefRoute.Count - 1
                Dim lvi As New ListViewItem
                With lvi
                    .Tag = lRefRoute(i)
                    .Text = CStr(i + 1)
                    .ImageIndex = 0
                    If selectItem IsNot Nothing Then If selectItem Is lRefRoute(i) Then .Selected = True
                    Dim TextRouteName As String
                    ' Reverse routes get a fixed prefix in front of their name.
                    If lRefRoute(i).ReverseRoute = True Then TextRouteName = "（逆移動）" & lRefRoute(i).RouteName Else TextRouteName = lRefRoute(i).RouteName

                    .SubItems.Add(TextRouteName)
                    If lRefObj IsNot Nothing Then
                        Dim LookupAnim As ObjectAnimationInfo = lRefObj.Animations.SearchIDItem(lRefRoute(i).AnimationID)
                        If LookupAnim IsNot Nothing Then .SubItems.Add(LookupAnim.Name) Else .SubItems.Add("-")

                        Dim LookupEvent = lRefObj.EventStartInformation.SearchIDItem(lRefRoute(i).NextEventStartId)
                        If LookupEvent IsNot Nothing Then .SubItems.Add(LookupEvent.Name) Else .SubItems.Add("-")
                    End If
                End With
                Items.Add(lvi)
            Next
        Catch

        End Try
    End Sub
End Class
