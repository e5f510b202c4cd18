Public Class clsGlobal
    ' The wizard's step number, shared by its buttons and check_frame.
    Public Shared fram As Integer
End Class
