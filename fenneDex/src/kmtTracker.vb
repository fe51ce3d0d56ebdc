' The tracker library's client type; the sync view only declares a field of it (unused).
Namespace kmtTracker
    Public Class Tracker
    End Class
End Namespace
