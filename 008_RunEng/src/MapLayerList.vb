' Keeps a map's layers in order and builds each new layer with the device, edit mode and parent
' map given to the list's constructor. Add gives each layer a new ID from SetID and always passes
' True as its draw flag. Disposing the list disposes every layer it holds.
Imports DxLibPack.DxLib
Imports DxLibPack
Public Class MapLayerList
    Inherits ItemManageList(Of MapLayer)
    Implements IDisposable
    Dim flgEditMode As Boolean = False

    Private flgDrawEnable As Boolean
    Private lParentMap As Maps
    Public lShowDevice As DxDrawSet
    Public Sub New(ByVal getDrawEn As Boolean, ByVal getShowDevice As DxDrawSet, ByVal setEditMode As Boolean, Optional ByVal setParentMap As Maps = Nothing)
        flgDrawEnable = getDrawEn
        lShowDevice = getShowDevice
        flgEditMode = setEditMode

        If Not setParentMap Is Nothing Then lParentMap = setParentMap
    End Sub

    Public Overloads Sub Add(getName As String, cWidth As Integer, cHeight As Integer, eWidth As Integer, eHeight As Integer)
        Dim setvalue As New MapLayer(getName, cWidth, cHeight, eWidth, eHeight, True, lShowDevice, flgEditMode, lParentMap)
        setvalue.ID = SetID()
        MyBase.Add(setvalue)
    End Sub

#Region "IDisposable Support"
    Private disposedValue As Boolean ' 重複する呼び出しを検出するには

    ' IDisposable
    Protected Overridable Sub Dispose(disposing As Boolean)
        ' Layers are disposed by index from 0 to Count - 1 but stay in the list; a second call
        ' does nothing.
        If Not Me.disposedValue Then
            If disposing Then
                For i As Integer = 0 To Me.Count - 1
                    Me.Item(i).Dispose()
                Next

            End If

            lShowDevice = Nothing
            lParentMap = Nothing
        End If
        Me.disposedValue = True
    End Sub

    ' このコードは、破棄可能なパターンを正しく実装できるように Visual Basic によって追加されました。
    Public Sub Dispose() Implements IDisposable.Dispose
        ' このコードを変更しないでください。クリーンアップ コードを上の Dispose(disposing As Boolean) に記述します。
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
#End Region
End Class
