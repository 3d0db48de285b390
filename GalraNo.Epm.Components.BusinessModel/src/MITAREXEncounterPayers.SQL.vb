Option Strict Off
Option Explicit On

Imports GalraNo.Epm.Components.Odbc

Partial Public Class MITAREXEncounterPayers

    ''' <summary>
    ''' The statement object the encounter payers load and save with; an encounter change
    ''' (NGEPMEncounterChange) fills and runs its own queries through it.
    ''' </summary>
    Public ReadOnly Property SQL() As MITAREXTransType
        Get
            Return mcTrans
        End Get
    End Property

End Class
