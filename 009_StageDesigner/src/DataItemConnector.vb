' Declares the public DataItemConnector class, which has no members or behavior.
Option Explicit On
Public Class DataItemConnector

End Class
