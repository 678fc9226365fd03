Namespace OutlookBack
''' <summary>
''' Modal message with a title and a text; OK closes it.
''' </summary>
Public Class MessageDialog
End Class
End Namespace
