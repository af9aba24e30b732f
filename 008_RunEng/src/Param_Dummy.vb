''' <summary>
''' Carries no data of its own, so a plain memberwise copy is a full clone.
''' </summary>
Public Class Param_Dummy : Inherits EventParameter

    Public Overrides Function DeepClone() As EventParameter
        Return CType(MemberwiseClone(), EventParameter)
    End Function

End Class
