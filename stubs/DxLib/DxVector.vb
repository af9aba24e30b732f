' Stand-in for the chip and texture types of DxLibPackTest.dll (the author's Direct3D 9 sprite
' renderer, not available here). A CHIP is one retained polygon: a textured or plain quad, or a
' line; DxTest builds and draws it with System.Drawing.

Namespace DxVector

    ''' <summary>
    ''' One corner of a chip, in world (or, for a screen-locked chip, window) pixels.
    ''' </summary>
    <Serializable()>
    Public Structure VERTEX
        Public X As Single
        Public Y As Single
    End Structure

    ''' <summary>
    ''' A polygon kept by the caller and handed ByRef to DxTest. vertex is Nothing until built.
    ''' </summary>
    <Serializable()>
    Public Structure CHIP
        ''' <summary>4 corners (top-left, top-right, bottom-right, bottom-left) or 2 line ends.</summary>
        Public vertex As VERTEX()
        Public Texture As DxTexture.TEXTURE
        ''' <summary>Drawn in window coordinates, ignoring camera and zoom.</summary>
        Public lockshowpos As Boolean
        Public WrapMode As Boolean
        Public width As Single
        Public height As Single
        ''' <summary>Source rectangle in texture pixels (x1, x2, y1, y2).</summary>
        Public SrcX1 As Single
        Public SrcX2 As Single
        Public SrcY1 As Single
        Public SrcY2 As Single
        ''' <summary>Vertex colour and alpha (0..255); the texture is multiplied by it.</summary>
        Public ColorA As Integer
        Public ColorR As Integer
        Public ColorG As Integer
        Public ColorB As Integer
        Public IsLine As Boolean
        Public LineWidth As Integer
    End Structure

End Namespace

Namespace DxTexture

    ''' <summary>
    ''' A texture: the image a chip samples from. Like the device texture it stands for, it is held
    ''' by reference: a serialized copy of a chip (a deep clone) refers to the same texture.
    ''' </summary>
    <Serializable()>
    Public Class TEXTURE
        Implements Runtime.Serialization.ISerializable

        Public Image As Bitmap
        Public Width As Integer
        Public Height As Integer

        Private Shared ReadOnly lLiving As New Dictionary(Of Integer, WeakReference)
        Private Shared lNextKey As Integer
        Private lKey As Integer = -1

        Public Sub New()
        End Sub

        Private Sub GetObjectData(info As Runtime.Serialization.SerializationInfo, context As Runtime.Serialization.StreamingContext) Implements Runtime.Serialization.ISerializable.GetObjectData
            SyncLock lLiving
                If lKey < 0 Then
                    lNextKey += 1
                    lKey = lNextKey
                    lLiving(lKey) = New WeakReference(Me)
                End If
            End SyncLock
            info.SetType(GetType(TextureReference))
            info.AddValue("key", lKey)
        End Sub

        ''' <summary>
        ''' Stands in a serialized stream for a TEXTURE and turns back into that same instance.
        ''' </summary>
        <Serializable()>
        Private NotInheritable Class TextureReference
            Implements Runtime.Serialization.IObjectReference
            Private key As Integer

            Public Function GetRealObject(context As Runtime.Serialization.StreamingContext) As Object Implements Runtime.Serialization.IObjectReference.GetRealObject
                SyncLock lLiving
                    Dim w As WeakReference = Nothing
                    If lLiving.TryGetValue(key, w) AndAlso w.IsAlive Then Return w.Target
                End SyncLock
                Return New TEXTURE
            End Function
        End Class
    End Class

End Namespace

Namespace Global.DxVal

    <Serializable()>
    Public Structure PointD
        Public X As Double
        Public Y As Double
    End Structure

End Namespace
