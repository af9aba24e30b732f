' Holds one chip sheet: a registered picture cut into a grid of cells of the edit width and
' height, with a pass-through byte and an optional RectMoveCoefficient for every cell. init and
' Reset size both grids from the picture found through PictureResourceList. OutputSaveStr writes
' the sheet as a line-based text block, and InputLoadStr reads it back in the same order, so the
' two must change together. Load failures are sent to LoadErrors and also set the flag read
' through ErrorFlag. The = and <> operators compare sheets by picture, and textures are fetched
' per drawing device through the default property.
Partial Public Class MapChips
    Implements IDisposable, IManageListItem, ICloneable
#Region "変数宣言"

    ''' <summary>
    ''' Set when init, Reset or parsing fails; the constructors set it instead of throwing, so
    ''' callers must check ErrorFlag after building.
    ''' </summary>
    Private flgErr As Boolean = False
    Private lPictureID As Integer
    Private lName As String = ""
    Private lEditWidth As Integer
    Private lEditHeight As Integer
    ''' <summary>
    ''' Highest cell index across and down, not the cell count: a 256x128 picture with 32x32 cells
    ''' gives 8 and 4, so the grids hold 9x5 cells.
    ''' </summary>
    Private lEditCampusWidth As Integer
    Private lEditCampusHeight As Integer
    Private lCampusWidth As Integer
    Private lCampusHeight As Integer
    Private lChipID As Integer

    ''' <summary>
    ''' Indexed (x, y) from 0 to the edit campus bounds inclusive; it is saved and loaded with x in
    ''' the outer loop.
    ''' </summary>
    Private lThroughInfo As Byte(,)
    ''' <summary>
    ''' A cell holds Nothing when no movement data is set; that cell is saved as the none marker.
    ''' </summary>
    Private lMoveValInfo As RectMoveCoefficient(,)
    Private flgDrawEnable As Boolean = False
    Private flgEdit As Boolean

    ''' <summary>
    ''' Wrap one cell's RectMoveCoefficient text in the saved block; the none marker stands in for
    ''' an empty cell.
    ''' </summary>
    Private Const CMD_MOVEVALSTART As String = "[movvalstart]"
    Private Const CMD_MOVEVALEND As String = "[movvalend]"
    Private Const CMD_MOVEVAL_NONE As String = "[n]"

    ''' <summary>
    ''' First line of a saved chip block; InputLoadStr refuses any text that does not start with it.
    ''' </summary>
    Private Const CMD_START As String = "[chipstart]"
    Private Const CMD_END As String = "[chipend]"
#End Region

    ''' <summary>
    ''' Reads start marker, name, edit width, edit height, chip ID and picture ID, one per line,
    ''' then one pass-through byte per cell, then the movement section, which is the same order
    ''' OutputSaveStr writes.
    ''' </summary>
    Public Function InputLoadStr(ByVal setStr As String, ByVal flgEditMode As Boolean) As Boolean
        Dim getcmd As String
        Dim returnFunc As String
        Dim sr As New System.IO.StringReader(setStr)
        Dim resultVal As Boolean = True

        Try
            '真っ先にスタートを検索する
            getcmd = sr.ReadLine()
            ' A wrong first line returns False at once, without logging an error and without
            ' setting flgErr.
            If getcmd <> CMD_START Then
                Return False
            End If
            lName = sr.ReadLine()

            Dim editwid, ediths, conid As Integer
            Dim x, y As Integer
            editwid = CInt(sr.ReadLine())
            ediths = CInt(sr.ReadLine())
            conid = CInt(sr.ReadLine())
            ' The picture ID is read inside the call, after the chip ID, so the grids are sized
            ' from the registered picture before the pass-through lines are read.
            If Not init(CInt(sr.ReadLine()), conid, flgEditMode, editwid, ediths) Then
                flgErr = True
            End If

            ' Reads (w+1)*(h+1) lines; a missing line gives Nothing, and Nothing or a value that
            ' is not a number from 0 to 255 makes CByte throw, which lands in the Catch below.
            For x = 0 To Me.lEditCampusWidth
                For y = 0 To Me.lEditCampusHeight
                    lThroughInfo(x, y) = CByte(sr.ReadLine())
                Next
            Next
            Dim getres As String
            ' The rest of the text goes to the movement parser, which reads only one entry per
            ' cell and leaves the trailing end marker unread.
            getres = sr.ReadToEnd
            InputMoveValLoadStr(lMoveValInfo, getres)

        Catch
            ' Any exception during parsing, from a conversion or from the grids, is logged under a
            ' chip picture error heading and marks this instance as failed.
            returnFunc = "チップを取得できませんでした" & vbNewLine & "正しいファイルでない可能性があります。"
            Projects.LoadErrors.IntoError("チップ画像取得エラー", returnFunc)
            resultVal = False
            Me.flgErr = True
        End Try

        If flgErr = True Then resultVal = True

        Return resultVal
    End Function
    ''' <summary>
    ''' Builds the block that InputLoadStr reads, so the field order here and there must match.
    ''' </summary>
    Public Function OutputSaveStr() As String
        OutputSaveStr = ""
        OutputSaveStr = OutputSaveStr & CMD_START & vbNewLine
        OutputSaveStr = OutputSaveStr & lName & vbNewLine
        OutputSaveStr = OutputSaveStr & lEditWidth & vbNewLine
        OutputSaveStr = OutputSaveStr & lEditHeight & vbNewLine
        OutputSaveStr = OutputSaveStr & lChipID & vbNewLine
        OutputSaveStr = OutputSaveStr & lPictureID & vbNewLine

        Dim x As Integer
        Dim y As Integer
        ' Uses the real array lengths, which Reset sets to the edit campus bounds plus one, so the
        ' count of lines matches what the loader reads.
        For x = 0 To lThroughInfo.GetLength(0) - 1
            For y = 0 To lThroughInfo.GetLength(1) - 1
                OutputSaveStr = OutputSaveStr & lThroughInfo(x, y) & vbNewLine
            Next
        Next

        ' The extra line break leaves a blank line before the end marker; the loader stops after
        ' the last cell and never reads it.
        OutputSaveStr = OutputSaveStr & OutputMoveValSaveStr(lMoveValInfo) & vbNewLine
        OutputSaveStr = OutputSaveStr & CMD_END
    End Function

    ''' <summary>
    ''' Copies the object shallowly, then gives the copy its own grid arrays; Array.Clone is shallow
    ''' too, so the RectMoveCoefficient objects stay shared between the original and the copy.
    ''' </summary>
    Public Shadows Function Clone() As MapChips
        Clone = Me.ICloneable_Clone()
        With Clone
            .lThroughInfo = Me.lThroughInfo.Clone
            .lMoveValInfo = Me.lMoveValInfo.Clone
        End With
    End Function

    Private Function ICloneable_Clone() As Object Implements ICloneable.Clone
        Return Me.MemberwiseClone
    End Function

    ''' <summary>
    ''' Writes one entry per cell in x-outer, y-inner order: the none marker, or the start marker,
    ''' the coefficient's own save text and the end marker.
    ''' </summary>
    Public Shared Function OutputMoveValSaveStr(ByRef SaveVal As RectMoveCoefficient(,)) As String
        OutputMoveValSaveStr = ""
        Dim x As Integer
        Dim y As Integer

        For x = 0 To SaveVal.GetLength(0) - 1
            For y = 0 To SaveVal.GetLength(1) - 1
                ' Cells with no data still take one line each, which keeps the entries in step
                ' with the cells when they are read back.
                If SaveVal(x, y) Is Nothing Then
                    OutputMoveValSaveStr = OutputMoveValSaveStr & CMD_MOVEVAL_NONE & vbNewLine
                Else
                    OutputMoveValSaveStr = OutputMoveValSaveStr & CMD_MOVEVALSTART & vbNewLine
                    OutputMoveValSaveStr = OutputMoveValSaveStr & SaveVal(x, y).OutputSaveStr & vbNewLine
                    OutputMoveValSaveStr = OutputMoveValSaveStr & CMD_MOVEVALEND & vbNewLine
                End If
            Next
        Next
    End Function
    ''' <summary>
    ''' Walks cells in the same order as OutputMoveValSaveStr and reads one line per cell; a line
    ''' other than the start marker, such as the none marker, leaves that cell as it is.
    ''' </summary>
    Public Shared Sub InputMoveValLoadStr(ByRef LoadVal As RectMoveCoefficient(,), ByVal setStr As String)
        Dim sr As New System.IO.StringReader(setStr)
        Dim getstr As String
        Dim x As Integer, y As Integer

        For x = 0 To LoadVal.GetLength(0) - 1
            For y = 0 To LoadVal.GetLength(1) - 1
                getstr = sr.ReadLine
                If getstr = CMD_MOVEVALSTART Then
                    Dim lstr As String
                    lstr = ""

                    Do
                        getstr = sr.ReadLine
                        ' A missing end marker stops at the end of the text, and the lines
                        ' gathered so far are still handed to the coefficient.
                        If getstr Is Nothing OrElse getstr = CMD_MOVEVALEND Then Exit Do
                        lstr = lstr & getstr & vbNewLine
                    Loop
                    ' Each loaded cell gets a new instance, so previous contents of that cell are
                    ' replaced rather than merged.
                    LoadVal(x, y) = New RectMoveCoefficient
                    LoadVal(x, y).InputLoadStr(lstr)
                End If
            Next
        Next
    End Sub
    '信頼性のあるプロパティ
    Public ReadOnly Property ErrorFlag() As Boolean
        Get
            Return flgErr
        End Get
    End Property
    Public Property Name() As String
        Set(ByVal value As String)
            lName = value
        End Set
        Get
            Name = lName
        End Get
    End Property
    Public Property MoveValueInformation() As RectMoveCoefficient(,)
        Get
            Return lMoveValInfo
        End Get
        Set(ByVal value As RectMoveCoefficient(,))
            lMoveValInfo = value
        End Set
    End Property

    Public Property ThroughInfo() As Byte(,)
        Get
            Return lThroughInfo
        End Get
        Set(ByVal value As Byte(,))
            lThroughInfo = value
        End Set
    End Property
    Public ReadOnly Property PictureID() As Integer
        Get
            PictureID = lPictureID
        End Get
    End Property
    ''' <summary>
    ''' Returns Nothing when no picture is registered under lPictureID; Reset uses this in its error
    ''' message.
    ''' </summary>
    Public ReadOnly Property FullFileName() As String
        Get
            If Me.ReferencePictureResource IsNot Nothing Then
                FullFileName = ReferencePictureResource.FullFileName
            Else
                FullFileName = Nothing
            End If
        End Get
    End Property

    Public ReadOnly Property FileName() As String
        Get
            Return ReferencePictureResource.FileName
        End Get
    End Property

    Public ReadOnly Property ChipPicture() As System.Drawing.Bitmap
        Get
            Return PictureResourceList.IDPicture(lPictureID).PictureBitmap
        End Get
    End Property

    Public ReadOnly Property ReferencePictureResource() As PictureResource
        Get
            Return PictureResourceList.IDPicture(lPictureID)
        End Get
    End Property

    Public ReadOnly Property EditHeight() As Integer
        Get
            EditHeight = Me.lEditHeight
        End Get
    End Property
    Public ReadOnly Property EditWidth() As Integer
        Get
            EditWidth = Me.lEditWidth
        End Get
    End Property
    Public ReadOnly Property EditCampusHeight() As Integer
        Get
            EditCampusHeight = Me.lEditCampusHeight
        End Get
    End Property
    Public ReadOnly Property EditCampusWidth() As Integer
        Get
            EditCampusWidth = Me.lEditCampusWidth
        End Get
    End Property
    Public Property ID() As Integer Implements IManageListItem.ID
        Get
            ID = Me.lChipID
        End Get
        Set(ByVal value As Integer)
            lChipID = value
        End Set
    End Property

    ''' <summary>
    ''' Looks up the picture by ID on every call and indexes it by the device's DxObj, so each
    ''' device gets its own texture from the same picture.
    ''' </summary>
    Default Public ReadOnly Property GetChipTexture(ByVal lShowDevice As DxDrawSet) As PictureResource.Texture
        Get
            GetChipTexture = PictureResourceList.IDPicture(lPictureID)(lShowDevice.DxObj)
        End Get
    End Property

    ''' <summary>
    ''' Builds a blank sheet for a picture already in PictureResourceList; the grids come out empty
    ''' and sized by Reset.
    ''' </summary>
    Public Sub New(ByVal getPictureID As Integer, ByVal getChipID As Integer, ByVal getEditMode As Boolean, ByVal getEditWidth As Integer, ByVal getEditHeight As Integer)
        If init(getPictureID, getChipID, getEditMode, getEditWidth, getEditHeight) = False Then
            Me.flgErr = True
        End If
    End Sub
    ''' <summary>
    ''' Builds a sheet from saved text; a failed parse only sets flgErr.
    ''' </summary>
    Public Sub New(ByVal SetStr As String, ByVal setEditMode As Boolean)
        If Not Me.InputLoadStr(SetStr, setEditMode) Then
            Me.flgErr = True
        End If
    End Sub
    ''' <summary>
    ''' Stores only the edit mode; the picture ID and sizes stay zero and the grids stay Nothing
    ''' until InputLoadStr is called.
    ''' </summary>
    Public Sub New(ByVal setEditMode As Boolean)
        flgEdit = setEditMode
    End Sub
    ''' <summary>
    ''' Returns the result of Reset, so an unregistered picture gives False while the IDs, sizes and
    ''' edit mode are still stored.
    ''' </summary>
    Private Function init(ByVal getPictureID As Integer, ByVal getChipID As Integer, ByVal getEditMode As Boolean, ByVal getEditWidth As Integer, ByVal getEditHeight As Integer) As Boolean
        init = True
        lPictureID = getPictureID
        lChipID = getChipID

        lEditWidth = getEditWidth
        lEditHeight = getEditHeight

        init = Me.Reset()

        SetEditMode(getEditMode)

    End Function
    ''' <summary>
    ''' Recomputes the picture size and cell bounds from the current picture and resizes both grids,
    ''' keeping their contents when they already hold cells.
    ''' </summary>
    Public Function Reset() As Boolean
        Reset = True
        Dim pr As PictureResource
        pr = PictureResourceList.IDPicture(lPictureID)
        If Not pr Is Nothing Then
            lCampusWidth = pr.PictureBitmap.Width
            lCampusHeight = pr.PictureBitmap.Height

            ' Integer division drops partial cells at the right and bottom edges; a width or
            ' height of zero makes it throw.
            lEditCampusWidth = lCampusWidth \ lEditWidth
            lEditCampusHeight = lCampusHeight \ lEditHeight

            Dim flgPassThrough As Boolean = False
            Dim flgMoveVal As Boolean = False

            ' A grid counts as existing only when it is not Nothing and not empty; otherwise it is
            ' created fresh.
            If Not lThroughInfo Is Nothing AndAlso lThroughInfo.Length > 0 Then flgPassThrough = True
            If Not lMoveValInfo Is Nothing AndAlso lMoveValInfo.Length > 0 Then flgMoveVal = True

            If flgPassThrough = False Then
                ReDim lThroughInfo(Me.lEditCampusWidth, Me.lEditCampusHeight)
            Else
                ' Preserve on a two-dimensional array may only change the last bound, so a new
                ' picture width with existing data throws instead of resizing.
                ReDim Preserve Me.lThroughInfo(Me.lEditCampusWidth, Me.lEditCampusHeight)
            End If

            If flgMoveVal = False Then
                ReDim Me.lMoveValInfo(Me.lEditCampusWidth, Me.lEditCampusHeight)
            Else
                ReDim Preserve Me.lMoveValInfo(Me.lEditCampusWidth, Me.lEditCampusHeight)
            End If
        Else
            Dim getStr As String

            ' Logs the registered file name, which is Nothing when the picture ID is not found,
            ' and returns False without touching the grids.
            getStr = "チップ画像を取得できませんでした" & vbNewLine & "登録されているファイル名：" & Me.FullFileName
            LoadErrors.IntoError(vbNullString, getStr)
            Reset = False
        End If
    End Function
    Private Sub SetEditMode(ByVal val As Boolean)
        flgEdit = val
    End Sub

    ''' <summary>
    ''' The getter does no bounds check; the setter ignores any cell outside the grid, and its
    ''' Integer value must fit a Byte.
    ''' </summary>
    Public Property SetThroughInfo(ByVal x As Integer, ByVal y As Integer) As Integer
        Get
            Return Me.lThroughInfo(x, y)
        End Get
        Set(ByVal value As Integer)
            ' The upper bounds are inclusive, matching the grid's upper bounds.
            If x >= 0 And y >= 0 And x <= Me.lEditCampusWidth And y <= Me.lEditCampusHeight Then
                lThroughInfo(x, y) = value
            End If
        End Set
    End Property


    ''' <summary>
    ''' Nothing on either side always counts as different, even when both sides are Nothing.
    ''' </summary>
    Public Shared Operator <>(ByVal c1 As MapChips, ByVal c2 As MapChips) As Boolean
        If c1 Is Nothing Or c2 Is Nothing Then Return True

        If c1.FullFileName <> c2.FullFileName Or Not c1.lPictureID = c2.lPictureID Then
            Return True
        Else : Return False
        End If
    End Operator
    ''' <summary>
    ''' Equal means the same picture ID and file name; the chip ID and the grid contents are not
    ''' compared.
    ''' </summary>
    Public Shared Operator =(ByVal c1 As MapChips, ByVal c2 As MapChips) As Boolean
        If c1 Is Nothing Or c2 Is Nothing Then Return False

        If c1.FullFileName = c2.FullFileName And c1.lPictureID = c2.lPictureID Then
            Return True
        Else : Return False
        End If
    End Operator

#Region "IDisposable Support"
    Private disposedValue As Boolean = False        ' 重複する呼び出しを検出するには

    ' IDisposable
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        ' Drops both grids on the first call only; later calls change nothing.
        If Not Me.disposedValue Then
            Me.lMoveValInfo = Nothing
            Me.lThroughInfo = Nothing
        End If
        Me.disposedValue = True
    End Sub

#Region " IDisposable Support "
    ' このコードは、破棄可能なパターンを正しく実装できるように Visual Basic によって追加されました。
    Public Sub Dispose() Implements IDisposable.Dispose
        ' このコードを変更しないでください。クリーンアップ コードを上の Dispose(ByVal disposing As Boolean) に記述します。
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
#End Region

#End Region
End Class
