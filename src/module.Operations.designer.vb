Option Strict Off
Option Explicit On
Partial Public Class Operations
    Public Shared Rm As System.Resources.ResourceManager = New System.Resources.ResourceManager("Telbebex.Operations", GetType(Operations).Assembly)
End Class
