' Numbers discount levels zero to two, zero being None.
Option Strict On
Option Explicit On
Public Enum TransDiscLevelConstants
    mmTransDiscLevelNone = 0
    mmTransDiscLevelEncounter = 1
    mmTransDiscLevelLineItem = 2
End Enum
