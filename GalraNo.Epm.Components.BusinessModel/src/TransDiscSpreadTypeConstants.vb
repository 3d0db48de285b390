' Numbers discount spread methods zero to three, zero being None.
Option Strict On
Option Explicit On
Public Enum TransDiscSpreadTypeConstants
    mmTransDiscSpreadMethodNone = 0
    mmTransDiscSpreadMethodWeighted = 1
    mmTransDiscSpreadMethodPercent = 2
    mmTransDiscSpreadMethodManual = 3
End Enum
