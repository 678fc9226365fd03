' Declares the public class TaskManager, which has no members, in OutlookBack.
Namespace OutlookBack
Public Class TaskManager
End Class
End Namespace
