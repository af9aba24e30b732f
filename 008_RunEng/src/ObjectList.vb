''' <summary>
''' Keeps an in-memory list of MapObjects, each backed by a ".obj" file under ObjectRootPath.
''' Objects enter the list by loading a file, by creating a blank object with a width and height, or
''' by copying an existing object to a new unique file name. Every new object gets an ID from SetID
''' and the shared flgEdit flag. Disposing the list disposes every contained object.
''' </summary>
Public Class ObjectList
    Inherits ItemManageList(Of MapObjects)
    Implements IDisposable

    ''' <summary>
    ''' File names are appended to this with no separator inserted, so it must end with a path
    ''' separator to point inside the folder.
    ''' </summary>
    Public ObjectRootPath As String
    Public DrawEnable As Boolean
    Public flgEdit As Boolean
    Private disposedValue As Boolean = False    ' 重複する呼び出しを検出するには

    Sub New(getObjectRootPath As String, getDrawEn As Boolean, getEditMode As Boolean)
        ObjectRootPath = getObjectRootPath
        DrawEnable = getDrawEn
        flgEdit = getEditMode
    End Sub

    ''' <summary>
    ''' Returns the first object whose Name equals setName, or Nothing when none matches.
    ''' </summary>
    Public Function SearchObjFromName(setName As String) As MapObjects
        Dim ret As MapObjects = Nothing
        For Each mo As MapObjects In Me
            If mo.Name = setName Then
                ret = mo
                Exit For
            End If
        Next
        Return ret
    End Function

    ''' <summary>
    ''' Compares by reference, so an equal but separate object counts as absent.
    ''' </summary>
    Public Function ItemExist(setItem As MapObjects) As Boolean
        Dim tmp As Boolean = False
        For i = 0 To Count - 1
            If Item(i) Is setItem Then
                tmp = True
                Exit For
            End If
        Next
        Return tmp
    End Function

    ''' <summary>
    ''' Returns False if setObj is not in this list, or if its file is missing. The copy is built by
    ''' reading the source file from disk, then renamed, given a free file name and a new ID, marked
    ''' unsaved, saved, and appended.
    ''' </summary>
    Public Function CopyObject(setObj As MapObjects, setNewName As String) As Boolean
        Dim objInd As Integer = -1
        Dim ret As Boolean = True
        For i = 0 To Count - 1
            If Item(i) Is setObj Then
                objInd = i
                Exit For
            End If
        Next

        If objInd >= 0 Then
            Dim tmpObj As MapObjects
            Dim tmpID = SetID()

            '新しいオブジェクトを作成してセーブする
            If Not IO.File.Exists(setObj.FullFileName) Then
                MessageBox.Show("コピーに失敗しました。いったん保存してからもう一度操作を実行してください。", "", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Return False
            End If
            tmpObj = New MapObjects(setObj.FullFileName, ObjectRootPath, tmpID, flgEdit)
            tmpObj.Name = setNewName
            tmpObj.FileName = GetFileName(setNewName)
            tmpObj.EditSaved = False
            tmpObj.ID = tmpID
            tmpObj.CreateStringTag()
            ' Marks the copy's database unsaved as well when it has one.
            If tmpObj.ObjectDataBase IsNot Nothing Then tmpObj.ObjectDataBase.DataBaseSaved = False
            tmpObj.Save()

            Add(tmpObj)
        Else
            ret = False
        End If
        Return ret
    End Function

    ' Pattern: create new object from file
    Public Overloads Sub Add(setFileName As String)
        Dim ID As Integer = SetID()
        Dim tmp As String
        Dim tmp2 As String = IO.Path.GetExtension(setFileName)
        If tmp2 = ".obj" Then
            tmp = ObjectRootPath & setFileName
        Else
            tmp = ObjectRootPath & setFileName & ".obj"
        End If

        Me.Add(New MapObjects(tmp, ObjectRootPath, ID, flgEdit))
    End Sub

    ''' <summary>
    ''' Returns a file name without the root that does not yet exist. For example, if "tree.obj"
    ''' exists, "tree" gives "tree-1.obj", or "tree-2.obj" if that also exists.
    ''' </summary>
    Private Function GetFileName(setStr As String) As String
        Dim tmp As String
        Dim tmp2 As String = IO.Path.GetExtension(setStr)
        Dim ch As Integer = 1
        tmp = setStr
        Dim fileNameBuf As String
        Do
            If tmp2 = ".obj" Then
                fileNameBuf = tmp
            Else
                fileNameBuf = tmp & ".obj"
            End If
            If IO.File.Exists(ObjectRootPath & fileNameBuf) Then
                tmp = setStr & "-" & ch
                ' Clearing the extension forces ".obj" onto every numbered candidate, so
                ' "tree.obj" becomes "tree.obj-1.obj".
                tmp2 = ""
                ch += 1
            Else
                Exit Do
            End If
        Loop
        Return fileNameBuf
    End Function

    Function NewId() As Integer
        Return SetID()
    End Function

    ''' <summary>
    ''' Has no As clause, so it returns Object and callers must cast it. It neither adds the object
    ''' to the list nor saves it.
    ''' </summary>
    Function CreateNewObj(setFileName As String, getWidth As Integer, getHeight As Integer)
        Dim ID As Integer = SetID()
        Dim obj As MapObjects
        Dim tmp As String

        tmp = ObjectRootPath & GetFileName(setFileName)
        obj = New MapObjects(tmp, ObjectRootPath, getWidth, getHeight, ID, flgEdit)
        obj.CreateStringTag()
        obj.EditSaved = False

        Return obj
    End Function

    ' Pattern: create new object and no file
    Public Overloads Sub Add(setFileName As String, getWidth As Integer, getHeight As Integer)
        Me.Add(CType(CreateNewObj(setFileName, getWidth, getHeight), MapObjects))
    End Sub

#Region "IDisposable Support"
    ' IDisposable
    Protected Overridable Sub Dispose(disposing As Boolean)
        ' Only the first call with disposing True disposes the contained objects. Later calls do
        ' nothing.
        If Not Me.disposedValue Then
            If disposing Then
                For Each aobj As MapObjects In Me
                    aobj.Dispose()
                Next
            End If
        End If
        Me.disposedValue = True
    End Sub

    ' このコードは、破棄可能なパターンを正しく実装できるように Visual Basic によって追加されました。
    Public Sub Dispose() Implements IDisposable.Dispose
        ' このコードを変更しないでください。クリーンアップ コードを上の Dispose(disposing As Boolean) に入れてください。
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
#End Region

End Class
