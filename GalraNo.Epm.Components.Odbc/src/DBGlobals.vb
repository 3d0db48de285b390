' Shares one Friend integer, giCursorsDeep, across the whole project; it starts at zero.
Option Strict Off
Option Explicit On
Module DBGlobals

	Friend giCursorsDeep As Integer = 0
End Module
