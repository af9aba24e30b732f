''' <summary>
''' Carries a vector's coordinates before and after a change, in public fields filled by the
''' constructor.
''' </summary>
Public Class vecChangeValueEventArgs
    Public beforeX As Double
    Public beforeY As Double
    Public afterX As Double
    Public afterY As Double

    Public Sub New(ByVal setbx As Double, ByVal setby As Double, ByVal setax As Double, ByVal setay As Double)
        beforeX = setbx
        beforeY = setby
        afterX = setax
        afterY = setay

    End Sub

End Class
