' Keeps each picture used by the stage either as a file path or as a bitmap read from a pack, and
' builds one DxLib texture per display device the first time that device asks for it.
' PictureResource holds the texture entries for one picture, a lazily read preview bitmap and an
' error flag. PictureResourceList keeps all pictures in one shared list that every caller sees.
' Pack files are written by SaveBinary and read back by LoadBinary, which turns each record into a
' bitmap-backed PictureResource. Textures are freed per device through
' CleanupTextureFromDxDrawSet, or for every device through Dispose.
Option Explicit On
Option Strict On

Imports DxLibDLL
Imports System.Drawing
Imports System.Drawing.Imaging
Imports System.IO
Imports System.Runtime.Serialization.Formatters.Binary

Public Class PictureResource
    Implements System.IDisposable, IManageListItem
    Private lID As Integer
    ''' <summary>
    ''' Shared by all pictures. It is set to the current time as text each time a texture is built
    ''' from a file.
    ''' </summary>
    Public Shared LastUpdateTime As String
#Region "プレビュー用プロパティ"
    Private lPictureBmp As Bitmap
    ''' <summary>
    ''' Set only by the pack constructor. When it is not Nothing, textures and the preview come from
    ''' this bitmap and FullFileName is not read.
    ''' </summary>
    Private lLoadBmp As Bitmap
#End Region

    ''' <summary>
    ''' One texture per device. Cleanup drops the device reference and resets the handle to an empty
    ''' structure.
    ''' </summary>
    Class Texture
        Public lDevice As DxLib.DxTest
        Public ltexPicture As DxLib.DxTexture.TEXTURE
        Public lIsOpened As Boolean  'Reload時にOpen済みはReload、未OpenはNOP
        Sub New()
        End Sub

        Sub Cleanup()
            lDevice = Nothing
            ltexPicture = New DxLib.DxTexture.TEXTURE
        End Sub
    End Class

    ''' <summary>
    ''' texPicture adds an entry only when no entry has the same device, so there is at most one
    ''' entry per device.
    ''' </summary>
    Private Textures As New CounterList(Of Texture)

    Private lVisible As Boolean = True


    Private flgSaveEnable As Boolean = True 'セーブ可能かどうか

    Public FullFileName As String
    Public FileName As String
    ''' <summary>
    ''' Set when the file is missing at load time and never cleared, so one failed read keeps
    ''' ErrorFlag True even after the file appears.
    ''' </summary>
    Private flgErr As Boolean = False
    Private flgDraw As Boolean

    Public Property SaveEnable() As Boolean
        Get
            Return Me.flgSaveEnable
        End Get
        Set(ByVal value As Boolean)
            Me.flgSaveEnable = value
        End Set
    End Property

    Public Property Visible() As Boolean
        Get
            Return Me.lVisible
        End Get
        Set(ByVal value As Boolean)
            Me.lVisible = value
        End Set
    End Property


    ReadOnly Property ErrorFlag() As Boolean
        Get
            Return Me.flgErr
        End Get
    End Property

    Public Property ID() As Integer Implements IManageListItem.ID
        Get
            Return Me.lID
        End Get
        Set(ByVal value As Integer)
            Me.lID = value
        End Set
    End Property

    ''' <summary>
    ''' Drops the cached preview, so the next PictureBitmap read goes back to the file. It rebuilds
    ''' textures only for devices that already opened one; entries never opened load on their next
    ''' texPicture access.
    ''' </summary>
    Public Sub Reload()
        If Me.lPictureBmp IsNot Nothing Then
            Me.lPictureBmp.Dispose()
            Me.lPictureBmp = Nothing
        End If

        For Each TexList As Texture In Me.Textures
            If TexList.lIsOpened = True Then
                LoadPicture(TexList)
            End If
        Next
    End Sub

    ReadOnly Property PictureBitmap() As Bitmap
        Get
            ' A packed picture returns the bitmap it keeps. Otherwise a missing file sets ErrorFlag
            ' and returns Nothing. Nothing is cached, so the next read checks the file again.
            If Me.lLoadBmp IsNot Nothing Then Return Me.lLoadBmp
            If Me.lPictureBmp Is Nothing Then
                If IO.File.Exists(Me.FullFileName) = False Then
                    Me.flgErr = True
                Else
                    ' The bitmap reads from its stream for its whole life, so the file's bytes are
                    ' kept in a memory stream that stays open, and the file itself is not locked.
                    Dim fs As New IO.MemoryStream(IO.File.ReadAllBytes(FullFileName))
                    Me.lPictureBmp = CType(Image.FromStream(fs), Bitmap)
                End If
            End If

            Return Me.lPictureBmp
        End Get
    End Property

    ''' <summary>
    ''' A default property, so a picture is indexed by device. Devices are matched by reference
    ''' through Object. A new entry is added before loading, so a failed load leaves it with
    ''' lIsOpened False and the next access tries again.
    ''' </summary>
    Default Public ReadOnly Property texPicture(ByVal lShowDevice As DxLib.DxTest) As Texture
        Get
            Dim lAlreadyIn As Boolean = False

            Dim lRet As Texture = Nothing
            For i As Integer = 0 To Me.Textures.Count - 1
                If CType(Me.Textures.Item(i).lDevice, Object) Is CType(lShowDevice, Object) Then
                    lAlreadyIn = True
                    lRet = CType(Me.Textures.Item(i), Texture)
                    Exit For
                End If
            Next

            If lAlreadyIn = False Then
                Dim Newtex As New Texture
                Newtex.lDevice = lShowDevice
                Newtex.lIsOpened = False
                Me.Textures.Add(Newtex)
                lRet = Newtex

                Me.LoadPicture(Newtex)
            Else
                If lRet.lIsOpened = False Then
                    LoadPicture(lRet)
                End If
            End If
            Return lRet
        End Get
    End Property

    ''' <summary>
    ''' Only the path is stored, and FileName is its last part, so "img\a.png" gives "a.png".
    ''' Nothing is read until a texture or the preview is asked for.
    ''' </summary>
    Sub New(ByVal getFullFileName As String, ByVal getID As Integer)
        Me.FullFileName = getFullFileName
        Me.FileName = Path.GetFileName(FullFileName)
        Me.ID = getID
        Me.flgDraw = False
    End Sub

    ''' <summary>
    ''' FullFileName stays Nothing here. SaveBinary uses that to write a copy of the bitmap instead
    ''' of rereading a file.
    ''' </summary>
    Sub New(ByVal setBitmap As Bitmap, ByVal setFileName As String, ByVal getID As Integer)
        Me.FileName = setFileName
        Me.ID = getID
        Me.lLoadBmp = setBitmap
        Me.flgDraw = False
    End Sub

    ''' <summary>
    ''' A texture that is already open is freed on its device first, so a reload replaces the old
    ''' texture instead of adding a second one.
    ''' </summary>
    Private Sub LoadPicture(ByRef setTexture As Texture)
        If setTexture.lIsOpened = True Then
            setTexture.lDevice.CleanupTexture(CType(setTexture.ltexPicture, DxLib.DxTexture.TEXTURE))
        End If

        If Me.lLoadBmp Is Nothing Then
            If IO.File.Exists(Me.FullFileName) = False Then
                Me.flgErr = True
            Else
                ' Waits in one-second steps until the file can be opened for reading, for example
                ' while another program is still writing it. There is no limit on the number of
                ' tries, so the call waits as long as the file cannot be opened.
                Do
                    Try
                        Dim oFile As New System.IO.StreamReader(FullFileName)
                        oFile.Close()
                        oFile.Dispose()
                    Catch ex As Exception
                        Threading.Thread.Sleep(1000)
                        Continue Do
                    End Try
                    Exit Do
                Loop

                Dim lRet As Integer =
                    setTexture.lDevice.CreateTexture(setTexture.ltexPicture, Me.FullFileName, 0, 0, 0)


                ' A nonzero result only breaks into an attached debugger. The code then carries on
                ' and marks the texture opened.
                If lRet <> 0 Then
                    'エラー
                    Diagnostics.Debugger.Break()
                End If
                LastUpdateTime = Now.ToString
                setTexture.lIsOpened = True
            End If
        Else
            Dim lRenge As New Rectangle(0, 0, lLoadBmp.Width, lLoadBmp.Height)
            ' Locking as 32bpp makes every pixel 4 bytes and every row width * 4 bytes with no
            ' padding, so all rows copy as one block. A 100 by 50 bitmap gives 400 bytes per row
            ' and 20000 bytes in all.
            Dim lData As BitmapData = lLoadBmp.LockBits(lRenge, ImageLockMode.ReadWrite, PixelFormat.Format32bppRgb)
            Dim lBytePerPixcel As Integer = 4I 'DxTestDevice::Pixcelは32bitなので4Byteで固定
            Dim i1 As Integer = lLoadBmp.Width * lBytePerPixcel
            Dim lByteMax As Integer = lLoadBmp.Height * i1
            Dim ImgArray(lByteMax - 1) As Byte
            System.Runtime.InteropServices.Marshal.Copy(lData.Scan0, ImgArray, 0, ImgArray.Length)
            setTexture.lDevice.CreateTextureFromImg(setTexture.ltexPicture, ImgArray, lLoadBmp.Width, lLoadBmp.Height, 0)
            lLoadBmp.UnlockBits(lData)
            setTexture.lIsOpened = True
        End If

        Me.flgDraw = True
    End Sub

    ''' <summary>
    ''' Frees the texture this picture holds for one device and removes its entry. Entries for other
    ''' devices are left untouched.
    ''' </summary>
    Public Sub DisposePicture(ByVal lDrawObj As DxLib.DxTest)
        Dim lRet As Integer
        For idx As Integer = 0 To Me.Textures.Count - 1

            If idx >= Me.Textures.Count Then Exit For '今の処理内でTextureが削除された場合
            If Me.Textures.Item(idx) Is Nothing = False Then
                If CType(Me.Textures.Item(idx).lDevice, Object) Is CType(lDrawObj, Object) Then

                    Try
                        lRet = lDrawObj.CleanupTexture(CType(Me.Textures.Item(idx).ltexPicture, DxLib.DxTexture.TEXTURE))
                        If lRet > 0 Then
                            'エラー
                            Diagnostics.Debugger.Break()
                        End If
                    Catch
                        Diagnostics.Debugger.Break()
                    End Try
                    Me.Textures.Item(idx).Cleanup()
                    Me.Textures.Item(idx) = Nothing
                End If
            End If
            ' Removes every Nothing entry. Because texPicture keeps one entry per device, at most
            ' one entry is cleared per call. The For bound was fixed at the start, which is why
            ' the guard above is needed once the list shrinks.
            Dim i As Integer = 0
            Do While i < Me.Textures.Count
                If Me.Textures.Item(i) Is Nothing Then
                    Me.Textures.RemoveAt(i)
                Else
                    i += 1
                End If
            Loop

        Next

    End Sub

    ''' <summary>
    ''' Frees every device's texture and clears each entry's device reference. The entries stay in
    ''' the list with lIsOpened unchanged.
    ''' </summary>
    Public Sub AllDisposePicture()
        For idx As Integer = 0 To Me.Textures.Count - 1
            Me.Textures.Item(idx).lDevice.CleanupTexture(CType(Me.Textures.Item(idx).ltexPicture, DxLib.DxTexture.TEXTURE))
            Me.Textures.Item(idx).lDevice = Nothing
        Next
    End Sub

#Region " IDisposable Support "
    Private disposedValue As Boolean = False        ' 重複する呼び出しを検出するには

    ' IDisposable
    Protected Overridable Overloads Sub Dispose(ByVal disposing As Boolean)
        If Not Me.disposedValue Then
            If disposing Then
                Me.AllDisposePicture()
                ' The bitmap of a packed picture is kept for other devices and reloads until now.
                If Me.lLoadBmp IsNot Nothing Then Me.lLoadBmp.Dispose()
            End If
        End If
        ' Set even when disposing is False, so a later Dispose(True) does nothing.
        Me.disposedValue = True
    End Sub

    ' このコードは、破棄可能なパターンを正しく実装できるように Visual Basic によって追加されました。
    Public Overloads Sub Dispose() Implements IDisposable.Dispose
        ' このコードを変更しないでください。クリーンアップ コードを上の Dispose(ByVal disposing As Boolean) に記述します。
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
#End Region

End Class

''' <summary>
''' All state is Shared, so every instance works on the same ResourceItems. Disposing an instance
''' disposes every picture but leaves the pictures in the list.
''' </summary>
Public Class PictureResourceList : Implements IDisposable
    ''' <summary>
    ''' Joined to file names by plain string concatenation, so it needs a trailing separator: "res\"
    ''' and "a.png" give "res\a.png".
    ''' </summary>
    Private Shared PictureResourceRootPath As String
    Public Enum SaveMode
        NonPack     'リソースファイルが外部ファイルに存在する場合の保存方式
        Pack        'リソースファイルをBinaryの形で内部に記録する
    End Enum

    Public Shared ResourceItems As New ItemManageList(Of PictureResource)

    ''' <summary>
    ''' Lets the formatter build only Bitmap. Any other type name in the stream ends the load with a
    ''' SerializationException carrying that name.
    ''' </summary>
    Private NotInheritable Class BitmapOnlyBinder
        Inherits System.Runtime.Serialization.SerializationBinder
        Public Overrides Function BindToType(ByVal assemblyName As String, ByVal typeName As String) As Type
            If typeName = GetType(Bitmap).FullName Then
                Return GetType(Bitmap)
            End If
            Throw New System.Runtime.Serialization.SerializationException(typeName)
        End Function
    End Class

    ''' <summary>
    ''' Reads records of an Int32 byte count, that many bytes of serialized Bitmap, a
    ''' length-prefixed file name and an Int32 ID, as SaveBinary writes them, until a count of zero
    ''' or less. Each record is added with the ID from the file and without a duplicate-name check.
    ''' </summary>
    Public Shared Sub LoadBinary(ByVal FileName As String)
        Dim fsReadBinary As New System.IO.FileStream(FileName, IO.FileMode.Open)
        Dim brReadBinary As New BinaryReader(fsReadBinary)

        Dim fmtBinary As New BinaryFormatter
        fmtBinary.Binder = New BitmapOnlyBinder
        Dim ms As New MemoryStream()

        Dim BmpRead As Bitmap
        Do
            Dim ByteCount As Integer = brReadBinary.ReadInt32

            If ByteCount <= 0 Then
                Exit Do
            End If

            Dim Bmpbytes() As Byte = brReadBinary.ReadBytes(ByteCount)
            ' The memory stream is reused, so it is emptied and rewound before each record.
            ms.SetLength(0)
            ms.Write(Bmpbytes, 0, ByteCount)
            ms.Position = 0
            BmpRead = CType(fmtBinary.Deserialize(ms), Bitmap)

            Dim FileName2 As String = brReadBinary.ReadString
            Dim ID As Integer = brReadBinary.ReadInt32

            PictureResourceList.ResourceItems.Add(New PictureResource(BmpRead, FileName2, ID))
        Loop
        brReadBinary.Close()
        fsReadBinary.Close()
    End Sub

#Region "Pack Copy---ストレージリソースパック機能用"
    Private Const PACKAGE_END As Integer = -1

    Public Shared Sub SaveBinary(ByVal FileName As String)
        Dim fsWriteBinary As New System.IO.FileStream(FileName, IO.FileMode.Create)
        Dim bwWriteBinary As New BinaryWriter(fsWriteBinary)

        Dim Picture As PictureResource
        For Each Picture In PictureResourceList.ResourceItems

            ' The image is read again from FullFileName, so the pack holds the file's contents at
            ' save time. A picture read from a pack has no file and writes a copy of its bitmap.
            Dim lBmp As Bitmap = If(Picture.FullFileName Is Nothing, New Bitmap(Picture.PictureBitmap), New Bitmap(Picture.FullFileName))

            Dim formatter As New BinaryFormatter
            Dim mstream As New MemoryStream()
            Try
                formatter.Serialize(mstream, lBmp)
                mstream.Position = 0

            Finally
                mstream.Close()
            End Try

            ' GetBuffer still works after Close, but it returns the whole internal buffer, which
            ' can be longer than the serialized data. LoadBinary reads that full length and
            ' deserializes from the front, leaving the spare bytes unread.
            Dim binaryBuf() As Byte = mstream.GetBuffer()

            bwWriteBinary.Write(binaryBuf.Length)
            bwWriteBinary.Write(binaryBuf)
            bwWriteBinary.Write(Picture.FileName)
            bwWriteBinary.Write(Picture.ID)

            lBmp.Dispose()
        Next
        ' &HFFFFFFFF converted to Integer is -1, so this end marker equals PACKAGE_END and ends
        ' LoadBinary's loop.
        bwWriteBinary.Write(CType(&HFFFFFFFF, Integer))
        bwWriteBinary.Close()
        fsWriteBinary.Close()
    End Sub
#End Region

    Public Shared Sub ListInit(ByVal getPictureResourceRootPath As String)
        PictureResourceRootPath = getPictureResourceRootPath
    End Sub

    ''' <summary>
    ''' The duplicate test compares FileName only, so a name already in the list adds nothing.
    ''' </summary>
    Public Shared Sub Add(ByVal FileName As String)
        Dim lID As Integer = ResourceItems.SetID

        Dim lFullName As String = PictureResourceRootPath + FileName

        If SearchItem(FileName) = False Then
            ResourceItems.Add(New PictureResource(lFullName, lID))
        End If

    End Sub

    Public Shared Function SearchItem(ByVal FileName As String) As Boolean
        Dim ret As Boolean = False
        For Each pr As PictureResource In ResourceItems
            If pr.FileName = FileName Then
                ret = True
                Exit For
            End If
        Next
        Return ret
    End Function

    ''' <summary>
    ''' Frees the picture's textures and pack bitmap, then removes it from the shared list.
    ''' </summary>
    Public Shared Sub DeleteResource(ByVal Index As Integer)
        ResourceItems.Item(Index).Dispose()
        ResourceItems.RemoveAt(Index)
    End Sub

    Public Shared Sub DeleteResource(ByVal Item As PictureResource)
        Item.Dispose()
        ResourceItems.Remove(Item)
    End Sub

    ''' <summary>
    ''' With SetFileNameOneself True, FileName is the full path but is still compared against stored
    ''' short names. For example, "img\a.png" does not match an item named "a.png".
    ''' </summary>
    Public Shared Sub Add(ByVal FileName As String, ByVal setID As Integer, Optional ByVal SetFileNameOneself As Boolean = False)
        Dim lFullName As String
        If SetFileNameOneself = True Then
            lFullName = FileName
        Else
            lFullName = PictureResourceRootPath + FileName
        End If

        If SearchItem(FileName) = False Then
            ResourceItems.Add(New PictureResource(lFullName, setID))
        End If
    End Sub

    ''' <summary>
    ''' Frees the texture each picture holds for the given device and drops those entries.
    ''' </summary>
    Public Shared Sub CleanupTextureFromDxDrawSet(ByVal setDrawSet As DxLib.DxTest)
        Dim lPicture As PictureResource
        For Each lPicture In ResourceItems
            lPicture.DisposePicture(setDrawSet)
        Next
    End Sub

    Public Shared ReadOnly Property IDPicture(ByVal ID As Integer) As PictureResource
        Get
            Return ResourceItems(ID)
        End Get
    End Property

#Region " IDisposable Support "
    Private disposedValue As Boolean = False        ' 重複する呼び出しを検出するには

    ' IDisposable
    Protected Overridable Overloads Sub Dispose(ByVal disposing As Boolean)
        If Not Me.disposedValue Then
            Dim i As Integer
            For i = 0 To ResourceItems.Count - 1
                ResourceItems.Item(i).Dispose()
            Next
        End If
        Me.disposedValue = True
    End Sub

    ' このコードは、破棄可能なパターンを正しく実装できるように Visual Basic によって追加されました。
    Public Overloads Sub Dispose() Implements IDisposable.Dispose
        ' このコードを変更しないでください。クリーンアップ コードを上の Dispose(ByVal disposing As Boolean) に記述します。
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

#End Region
End Class
