' Exposes one public, late-bound Object field that any code can read or set.
Option Strict Off
Option Explicit On

Public Module modShared

  Public mfrmMain As Object

End Module
