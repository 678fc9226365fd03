' Declares the public class AppConfig, which has no members, in OutlookBack.
Namespace OutlookBack
Public Class AppConfig
End Class
End Namespace
