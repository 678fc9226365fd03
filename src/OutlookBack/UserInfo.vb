Namespace OutlookBack
Public Class UserInfo
    ''' <summary>
    ''' Filled from the current user's name when the instance is created.
    ''' </summary>
    Public UserId As String = Environment.UserName
End Class
End Namespace
