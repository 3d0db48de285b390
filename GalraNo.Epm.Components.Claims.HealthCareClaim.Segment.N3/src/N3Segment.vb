' Stores the two address lines of an N3 segment and turns them into delimited text for printing.
' The module holds a shared print helper. NGEPMIN3Segment is an _NGEPMIN3Segment implementation
' that stores nothing. Each NGEPMCN3 address class keeps Address1 and Address2 and exposes them
' through the interface as N301 and N302, with SegName "N3". Values come in through the public
' Address properties or the interface setters, which forward to them. They go out through the
' interface Item property, which passes the object back to SuppressPrintFields. Every address
' class shares a parent through SegmentParent, and setting Required to True increments that
' parent's segment count, so SegmentParent must be assigned first.
Option Strict Off
Option Explicit On

Imports GalraNo.Epm.Components.Claims.SegmentParent


'BOA_EPM_RULE_PRINTING_NEWLINE
Friend Module modN3Segment

    ''' <summary>
    ''' Builds the segment's element text without the segment name: N301 first, then the delimiter
    ''' and N302, but only when N302 has a value. VB string comparison treats Nothing and "" as
    ''' equal, so an unset or empty second line is dropped along with its delimiter. Example with
    ''' delimiter "*": N301 "AAA" and N302 "BBB" give "AAA*BBB", while N302 "" gives just "AAA".
    ''' N301 is taken as is, so an unset N301 with N302 "BBB" gives "*BBB".
    ''' </summary>
    Public Function SuppressPrintFields(ByVal objIN3Segment As _NGEPMIN3Segment, ByVal sFieldDelimiter As String) As String
        SuppressPrintFields = ""
        ' Values are read through the interface, so the object's own getters decide them. For the
        ' address classes these getters forward to Address1 and Address2. For NGEPMIN3Segment both
        ' getters return "", so the result is "".
        With objIN3Segment
            SuppressPrintFields = .N301
            If .N302 <> Nothing Then SuppressPrintFields = SuppressPrintFields & sFieldDelimiter & .N302
        End With
    End Function

End Module

''' <summary>
''' Implements _NGEPMIN3Segment without keeping state. Every getter returns "" or False, and every
''' setter discards its value. An instance therefore prints as "" and reports an empty SegName
''' instead of "N3". It has no parent, so assigning Required never changes any segment count.
''' </summary>
Public Class NGEPMIN3Segment
    Implements _NGEPMIN3Segment

    Public ReadOnly Property SegName() As String Implements _NGEPMIN3Segment.SegName
        Get
            Return ""
        End Get
    End Property
    Public Property Required() As Boolean Implements _NGEPMIN3Segment.Required
        Get
            Return False
        End Get
        Set(ByVal Value As Boolean)
        End Set
    End Property
    ''' <summary>
    ''' The property name differs from the interface member it implements. Code holding an
    ''' _NGEPMIN3Segment reaches it as Item(delimiter), and this implementation ignores the
    ''' delimiter.
    ''' </summary>
    Public ReadOnly Property PrintString(ByVal sFieldDelimiter As String) As String Implements _NGEPMIN3Segment.Item
        Get
            Return ""
        End Get
    End Property
    Public Property N301() As String Implements _NGEPMIN3Segment.N301
        Get
            Return ""
        End Get
        Set(ByVal Value As String)
        End Set
    End Property
    Public Property N302() As String Implements _NGEPMIN3Segment.N302
        Get
            Return ""
        End Get
        Set(ByVal Value As String)
        End Set
    End Property
End Class

'BOA_EPM_RULE Billing Provider Address - N3++BILLING_PROV_ADDR_ADDRESS2*BILLING_PROV_ADDR_ADDRESS1++
Public Class NGEPMCN3BillingProvAddr
    Implements _NGEPMIN3Segment
    ''' <summary>
    ''' The single As clause makes both fields Strings. Both start as Nothing until assigned, and
    ''' SuppressPrintFields treats Nothing as empty.
    ''' </summary>
    Private msAddress1, msAddress2 As String
    Private mbRequired As Boolean
    ''' <summary>
    ''' This object does not create or own the parent. It must be assigned through SegmentParent
    ''' before Required is set to True, otherwise that setter dereferences Nothing.
    ''' </summary>
    Private mobjSegParent As NGEPMISegmentParent

    ''' <summary>
    ''' The property has no access modifier, so it is Public. It is not part of _NGEPMIN3Segment, so
    ''' code holding only the interface cannot attach a parent.
    ''' </summary>
    Property SegmentParent() As NGEPMISegmentParent
        Get
            SegmentParent = mobjSegParent
        End Get
        Set(ByVal Value As NGEPMISegmentParent)
            mobjSegParent = Value
        End Set
    End Property

    Public Property Required() As Boolean
        Get
            Return mbRequired
        End Get

        Set(ByVal Value As Boolean)
            mbRequired = Value
            ' Each True assignment calls IncrementSegmentCount again, so assigning True twice
            ' counts the segment twice. Assigning False does not decrement the count. If no parent
            ' is set, a True value throws NullReferenceException after mbRequired has already been
            ' stored.
            If mbRequired Then Me.mobjSegParent.IncrementSegmentCount()
        End Set
    End Property
    ''' <summary>
    ''' This line becomes N301, the text printed first.
    ''' </summary>
    Public Property Address1() As String
        Get
            Address1 = msAddress1
        End Get
        Set(ByVal Value As String)
            msAddress1 = Value
        End Set
    End Property
    Public Property Address2() As String
        Get
            Address2 = msAddress2
        End Get
        Set(ByVal Value As String)
            msAddress2 = Value
        End Set
    End Property
    ''' <summary>
    ''' This is a private explicit implementation, reachable only through an _NGEPMIN3Segment
    ''' reference. It forwards to Address1, so both routes read and write the same field.
    ''' </summary>
    Private Property _NGEPMIN3Segment_N301() As String Implements _NGEPMIN3Segment.N301
        Get
            _NGEPMIN3Segment_N301 = Address1
        End Get
        Set(value As String)
            Address1 = value
        End Set
    End Property
    Private Property _NGEPMIN3Segment_N302() As String Implements _NGEPMIN3Segment.N302
        Get
            _NGEPMIN3Segment_N302 = Address2
        End Get
        Set(value As String)
            Address2 = value
        End Set
    End Property
    ''' <summary>
    ''' Passes Me to SuppressPrintFields, which reads back through the N301 and N302
    ''' implementations. The printed text therefore reflects whatever Address1 and Address2 hold at
    ''' the time of the call.
    ''' </summary>
    Private ReadOnly Property _NGEPMIN3Segment_PrintString(sFieldDelimiter As String) As String Implements _NGEPMIN3Segment.Item
        Get
            Return SuppressPrintFields(Me, sFieldDelimiter)
        End Get
    End Property
    ''' <summary>
    ''' Goes through the public Required property, so setting Required via the interface also
    ''' increments the parent's segment count.
    ''' </summary>
    Private Property _NGEPMIN3Segment_Required() As Boolean Implements _NGEPMIN3Segment.Required
        Get
            _NGEPMIN3Segment_Required = Required
        End Get
        Set(value As Boolean)
            Required = value
        End Set
    End Property
    ''' <summary>
    ''' Returns a fixed tag. The text built by SuppressPrintFields does not contain it.
    ''' </summary>
    Private ReadOnly Property _NGEPMIN3Segment_SegName() As String Implements _NGEPMIN3Segment.SegName
        Get
            Return "N3"
        End Get
    End Property
End Class

'BOA_EPM_RULE Ordering Provider Address - N3++~ORD_PROV_ADDR_ADDRESS2*~ORD_PROV_ADDR_ADDRESS1++
Public Class NGEPMCN3OrderingProvAddr
    Implements _NGEPMIN3Segment
    Private msAddress1, msAddress2 As String
    Private mbRequired As Boolean
    Private mobjSegParent As NGEPMISegmentParent

    Property SegmentParent() As NGEPMISegmentParent
        Get
            SegmentParent = mobjSegParent
        End Get
        Set(ByVal Value As NGEPMISegmentParent)
            mobjSegParent = Value
        End Set
    End Property

    ''' <summary>
    ''' The getter returns only the stored flag. It does not show whether the parent count was
    ''' raised, because that happens only on True assignments.
    ''' </summary>
    Public Property Required() As Boolean
        Get
            Return mbRequired
        End Get

        Set(ByVal Value As Boolean)
            mbRequired = Value
            ' The setter reads the field directly, not the SegmentParent property, so nothing
            ' checks for a missing parent before the call.
            If mbRequired Then Me.mobjSegParent.IncrementSegmentCount()
        End Set
    End Property
    Public Property Address1() As String
        Get
            Address1 = msAddress1
        End Get
        Set(ByVal Value As String)
            msAddress1 = Value
        End Set
    End Property
    Public Property Address2() As String
        Get
            Address2 = msAddress2
        End Get
        Set(ByVal Value As String)
            msAddress2 = Value
        End Set
    End Property
    ''' <summary>
    ''' N301 and Address1 share one storage slot, so writing either one overwrites the other.
    ''' </summary>
    Private Property _NGEPMIN3Segment_N301() As String Implements _NGEPMIN3Segment.N301
        Get
            _NGEPMIN3Segment_N301 = Address1
        End Get
        Set(value As String)
            Address1 = value
        End Set
    End Property
    Private Property _NGEPMIN3Segment_N302() As String Implements _NGEPMIN3Segment.N302
        Get
            _NGEPMIN3Segment_N302 = Address2
        End Get
        Set(value As String)
            Address2 = value
        End Set
    End Property
    ''' <summary>
    ''' Example: Address1 "AAA", Address2 Nothing and delimiter "*" give "AAA", because the unset
    ''' second line is dropped.
    ''' </summary>
    Private ReadOnly Property _NGEPMIN3Segment_PrintString(sFieldDelimiter As String) As String Implements _NGEPMIN3Segment.Item
        Get
            Return SuppressPrintFields(Me, sFieldDelimiter)
        End Get
    End Property
    Private Property _NGEPMIN3Segment_Required() As Boolean Implements _NGEPMIN3Segment.Required
        Get
            _NGEPMIN3Segment_Required = Required
        End Get
        Set(value As Boolean)
            Required = value
        End Set
    End Property
    Private ReadOnly Property _NGEPMIN3Segment_SegName() As String Implements _NGEPMIN3Segment.SegName
        Get
            Return "N3"
        End Get
    End Property
End Class

'BOA_EPM_RULE Other Payer Address - N3++PRI_OTHER_PAYER_ADDRESS2*PRI_OTHER_PAYER_ADDRESS1++
Public Class NGEPMCN3OtherPayerAddr
    Implements _NGEPMIN3Segment
    Private msAddress1, msAddress2 As String
    Private mbRequired As Boolean
    ''' <summary>
    ''' This field is set only through SegmentParent, and the Required setter depends on it.
    ''' </summary>
    Private mobjSegParent As NGEPMISegmentParent

    Property SegmentParent() As NGEPMISegmentParent
        Get
            SegmentParent = mobjSegParent
        End Get
        Set(ByVal Value As NGEPMISegmentParent)
            mobjSegParent = Value
        End Set
    End Property

    Public Property Required() As Boolean
        Get
            Return mbRequired
        End Get

        Set(ByVal Value As Boolean)
            mbRequired = Value
            ' Trace with a parent count of n: Required = True gives n+1, another True gives n+2,
            ' and False leaves n+2.
            If mbRequired Then Me.mobjSegParent.IncrementSegmentCount()
        End Set
    End Property
    Public Property Address1() As String
        Get
            Address1 = msAddress1
        End Get
        Set(ByVal Value As String)
            msAddress1 = Value
        End Set
    End Property
    Public Property Address2() As String
        Get
            Address2 = msAddress2
        End Get
        Set(ByVal Value As String)
            msAddress2 = Value
        End Set
    End Property
    Private Property _NGEPMIN3Segment_N301() As String Implements _NGEPMIN3Segment.N301
        Get
            _NGEPMIN3Segment_N301 = Address1
        End Get
        Set(value As String)
            Address1 = value
        End Set
    End Property
    ''' <summary>
    ''' N302 and Address2 share one storage slot. An empty value here suppresses the second element
    ''' when the segment is printed.
    ''' </summary>
    Private Property _NGEPMIN3Segment_N302() As String Implements _NGEPMIN3Segment.N302
        Get
            _NGEPMIN3Segment_N302 = Address2
        End Get
        Set(value As String)
            Address2 = value
        End Set
    End Property
    ''' <summary>
    ''' The delimiter is chosen by the caller. With "~", Address1 "AAA" and Address2 "BBB" print as
    ''' "AAA~BBB".
    ''' </summary>
    Private ReadOnly Property _NGEPMIN3Segment_PrintString(sFieldDelimiter As String) As String Implements _NGEPMIN3Segment.Item
        Get
            Return SuppressPrintFields(Me, sFieldDelimiter)
        End Get
    End Property
    Private Property _NGEPMIN3Segment_Required() As Boolean Implements _NGEPMIN3Segment.Required
        Get
            _NGEPMIN3Segment_Required = Required
        End Get
        Set(value As Boolean)
            Required = value
        End Set
    End Property
    Private ReadOnly Property _NGEPMIN3Segment_SegName() As String Implements _NGEPMIN3Segment.SegName
        Get
            Return "N3"
        End Get
    End Property
End Class

'BOA_EPM_RULE Other Subscriber Address - N3++~OTH_SUBSCRIBER_RECORDS_ADDRESS2*~OTH_SUBSCRIBER_RECORDS_ADDRESS1++
Public Class NGEPMCN3OtherSubscriberAddr
    Implements _NGEPMIN3Segment
    Private msAddress1, msAddress2 As String
    Private mbRequired As Boolean
    ''' <summary>
    ''' This parent may be shared by several segment objects. Each of them adds to its count when
    ''' marked Required.
    ''' </summary>
    Private mobjSegParent As NGEPMISegmentParent

    Property SegmentParent() As NGEPMISegmentParent
        Get
            SegmentParent = mobjSegParent
        End Get
        Set(ByVal Value As NGEPMISegmentParent)
            mobjSegParent = Value
        End Set
    End Property

    Public Property Required() As Boolean
        Get
            Return mbRequired
        End Get

        Set(ByVal Value As Boolean)
            mbRequired = Value
            ' Because the increment happens inside the setter, assigning Required = True
            ' repeatedly while building a claim raises the count each time.
            If mbRequired Then Me.mobjSegParent.IncrementSegmentCount()
        End Set
    End Property
    Public Property Address1() As String
        Get
            Address1 = msAddress1
        End Get
        Set(ByVal Value As String)
            msAddress1 = Value
        End Set
    End Property
    Public Property Address2() As String
        Get
            Address2 = msAddress2
        End Get
        Set(ByVal Value As String)
            msAddress2 = Value
        End Set
    End Property
    Private Property _NGEPMIN3Segment_N301() As String Implements _NGEPMIN3Segment.N301
        Get
            _NGEPMIN3Segment_N301 = Address1
        End Get
        Set(value As String)
            Address1 = value
        End Set
    End Property
    ''' <summary>
    ''' Setting Address2 to "" through the interface leaves only N301 in the printed text.
    ''' </summary>
    Private Property _NGEPMIN3Segment_N302() As String Implements _NGEPMIN3Segment.N302
        Get
            _NGEPMIN3Segment_N302 = Address2
        End Get
        Set(value As String)
            Address2 = value
        End Set
    End Property
    Private ReadOnly Property _NGEPMIN3Segment_PrintString(sFieldDelimiter As String) As String Implements _NGEPMIN3Segment.Item
        Get
            Return SuppressPrintFields(Me, sFieldDelimiter)
        End Get
    End Property
    Private Property _NGEPMIN3Segment_Required() As Boolean Implements _NGEPMIN3Segment.Required
        Get
            _NGEPMIN3Segment_Required = Required
        End Get
        Set(value As Boolean)
            Required = value
        End Set
    End Property
    ''' <summary>
    ''' The name returned is the same for every address class here, so SegName cannot tell the
    ''' classes apart; only their types differ.
    ''' </summary>
    Private ReadOnly Property _NGEPMIN3Segment_SegName() As String Implements _NGEPMIN3Segment.SegName
        Get
            Return "N3"
        End Get
    End Property
End Class

'BOA_EPM_RULE Patient Address - N3++PATIENT_INFO_ADDRESS2*PATIENT_INFO_ADDRESS1++
Public Class NGEPMCN3PatientAddr
    Implements _NGEPMIN3Segment
    Private msAddress1, msAddress2 As String
    Private mbRequired As Boolean
    ''' <summary>
    ''' This field must be non-Nothing before Required = True is assigned.
    ''' </summary>
    Private mobjSegParent As NGEPMISegmentParent

    Property SegmentParent() As NGEPMISegmentParent
        Get
            SegmentParent = mobjSegParent
        End Get
        Set(ByVal Value As NGEPMISegmentParent)
            mobjSegParent = Value
        End Set
    End Property

    Public Property Required() As Boolean
        Get
            Return mbRequired
        End Get

        Set(ByVal Value As Boolean)
            mbRequired = Value
            ' If the parent is missing, the exception comes after mbRequired has changed. Required
            ' then reads True even though no count was added.
            If mbRequired Then Me.mobjSegParent.IncrementSegmentCount()
        End Set
    End Property
    Public Property Address1() As String
        Get
            Address1 = msAddress1
        End Get
        Set(ByVal Value As String)
            msAddress1 = Value
        End Set
    End Property
    ''' <summary>
    ''' This is the second printed element. It appears only when it holds non-empty text.
    ''' </summary>
    Public Property Address2() As String
        Get
            Address2 = msAddress2
        End Get
        Set(ByVal Value As String)
            msAddress2 = Value
        End Set
    End Property
    Private Property _NGEPMIN3Segment_N301() As String Implements _NGEPMIN3Segment.N301
        Get
            _NGEPMIN3Segment_N301 = Address1
        End Get
        Set(value As String)
            Address1 = value
        End Set
    End Property
    Private Property _NGEPMIN3Segment_N302() As String Implements _NGEPMIN3Segment.N302
        Get
            _NGEPMIN3Segment_N302 = Address2
        End Get
        Set(value As String)
            Address2 = value
        End Set
    End Property
    ''' <summary>
    ''' With delimiter "|", Address1 "AAA" and Address2 "" give "AAA", and no trailing "|" is
    ''' written.
    ''' </summary>
    Private ReadOnly Property _NGEPMIN3Segment_PrintString(sFieldDelimiter As String) As String Implements _NGEPMIN3Segment.Item
        Get
            Return SuppressPrintFields(Me, sFieldDelimiter)
        End Get
    End Property
    ''' <summary>
    ''' Forwards both ways to the public Required, so the flag and the count side effect match
    ''' whichever route is used.
    ''' </summary>
    Private Property _NGEPMIN3Segment_Required() As Boolean Implements _NGEPMIN3Segment.Required
        Get
            _NGEPMIN3Segment_Required = Required
        End Get
        Set(value As Boolean)
            Required = value
        End Set
    End Property
    Private ReadOnly Property _NGEPMIN3Segment_SegName() As String Implements _NGEPMIN3Segment.SegName
        Get
            Return "N3"
        End Get
    End Property
End Class

'BOA_EPM_RULE Payer Address - N3++PAYERS_ADDRESS2*PAYERS_ADDRESS1++
Public Class NGEPMCN3PayerAddr
    Implements _NGEPMIN3Segment
    Private msAddress1, msAddress2 As String
    Private mbRequired As Boolean
    ''' <summary>
    ''' The parent is kept by reference and its count is changed through IncrementSegmentCount.
    ''' </summary>
    Private mobjSegParent As NGEPMISegmentParent

    Property SegmentParent() As NGEPMISegmentParent
        Get
            SegmentParent = mobjSegParent
        End Get
        Set(ByVal Value As NGEPMISegmentParent)
            mobjSegParent = Value
        End Set
    End Property

    Public Property Required() As Boolean
        Get
            Return mbRequired
        End Get

        Set(ByVal Value As Boolean)
            mbRequired = Value
            ' Assigning False afterwards does not undo an increment made by an earlier True.
            If mbRequired Then Me.mobjSegParent.IncrementSegmentCount()
        End Set
    End Property
    Public Property Address1() As String
        Get
            Address1 = msAddress1
        End Get
        Set(ByVal Value As String)
            msAddress1 = Value
        End Set
    End Property
    Public Property Address2() As String
        Get
            Address2 = msAddress2
        End Get
        Set(ByVal Value As String)
            msAddress2 = Value
        End Set
    End Property
    ''' <summary>
    ''' Reading N301 returns Address1 unchanged, including Nothing when it was never set.
    ''' </summary>
    Private Property _NGEPMIN3Segment_N301() As String Implements _NGEPMIN3Segment.N301
        Get
            _NGEPMIN3Segment_N301 = Address1
        End Get
        Set(value As String)
            Address1 = value
        End Set
    End Property
    Private Property _NGEPMIN3Segment_N302() As String Implements _NGEPMIN3Segment.N302
        Get
            _NGEPMIN3Segment_N302 = Address2
        End Get
        Set(value As String)
            Address2 = value
        End Set
    End Property
    ''' <summary>
    ''' The result is computed on every read, not cached, so later edits to the address lines show
    ''' up on the next print.
    ''' </summary>
    Private ReadOnly Property _NGEPMIN3Segment_PrintString(sFieldDelimiter As String) As String Implements _NGEPMIN3Segment.Item
        Get
            Return SuppressPrintFields(Me, sFieldDelimiter)
        End Get
    End Property
    Private Property _NGEPMIN3Segment_Required() As Boolean Implements _NGEPMIN3Segment.Required
        Get
            _NGEPMIN3Segment_Required = Required
        End Get
        Set(value As Boolean)
            Required = value
        End Set
    End Property
    Private ReadOnly Property _NGEPMIN3Segment_SegName() As String Implements _NGEPMIN3Segment.SegName
        Get
            Return "N3"
        End Get
    End Property
End Class

'BOA_EPM_RULE PayTo Provider Address - N3++PAY_TO_PROV_ADDR_ADDRESS2*PAY_TO_PROV_ADDR_ADDRESS1++
Public Class NGEPMCN3PayToProvAddr
    Implements _NGEPMIN3Segment
    Private msAddress1, msAddress2 As String
    Private mbRequired As Boolean
    ''' <summary>
    ''' Holds the shared parent used for segment counting.
    ''' </summary>
    Private mobjSegParent As NGEPMISegmentParent

    Property SegmentParent() As NGEPMISegmentParent
        Get
            SegmentParent = mobjSegParent
        End Get
        Set(ByVal Value As NGEPMISegmentParent)
            mobjSegParent = Value
        End Set
    End Property

    Public Property Required() As Boolean
        Get
            Return mbRequired
        End Get

        Set(ByVal Value As Boolean)
            mbRequired = Value
            ' Set SegmentParent before this assignment, since the call goes through the field
            ' without a check.
            If mbRequired Then Me.mobjSegParent.IncrementSegmentCount()
        End Set
    End Property
    Public Property Address1() As String
        Get
            Address1 = msAddress1
        End Get
        Set(ByVal Value As String)
            msAddress1 = Value
        End Set
    End Property
    ''' <summary>
    ''' An unset value compares equal to Nothing in SuppressPrintFields and is omitted from output.
    ''' </summary>
    Public Property Address2() As String
        Get
            Address2 = msAddress2
        End Get
        Set(ByVal Value As String)
            msAddress2 = Value
        End Set
    End Property
    Private Property _NGEPMIN3Segment_N301() As String Implements _NGEPMIN3Segment.N301
        Get
            _NGEPMIN3Segment_N301 = Address1
        End Get
        Set(value As String)
            Address1 = value
        End Set
    End Property
    Private Property _NGEPMIN3Segment_N302() As String Implements _NGEPMIN3Segment.N302
        Get
            _NGEPMIN3Segment_N302 = Address2
        End Get
        Set(value As String)
            Address2 = value
        End Set
    End Property
    ''' <summary>
    ''' Example with "*": Address1 Nothing and Address2 "BBB" print as "*BBB", because the first
    ''' element is always written even when empty.
    ''' </summary>
    Private ReadOnly Property _NGEPMIN3Segment_PrintString(sFieldDelimiter As String) As String Implements _NGEPMIN3Segment.Item
        Get
            Return SuppressPrintFields(Me, sFieldDelimiter)
        End Get
    End Property
    Private Property _NGEPMIN3Segment_Required() As Boolean Implements _NGEPMIN3Segment.Required
        Get
            _NGEPMIN3Segment_Required = Required
        End Get
        Set(value As Boolean)
            Required = value
        End Set
    End Property
    Private ReadOnly Property _NGEPMIN3Segment_SegName() As String Implements _NGEPMIN3Segment.SegName
        Get
            Return "N3"
        End Get
    End Property
End Class

'BOA_EPM_RULE Resp Party Address - N3++RESP_PARTY_ADDRESS2*RESP_PARTY_ADDRESS1++
Public Class NGEPMCN3RespPartyAddr
    Implements _NGEPMIN3Segment
    Private msAddress1, msAddress2 As String
    Private mbRequired As Boolean
    ''' <summary>
    ''' This field is assigned only through the public SegmentParent property.
    ''' </summary>
    Private mobjSegParent As NGEPMISegmentParent

    Property SegmentParent() As NGEPMISegmentParent
        Get
            SegmentParent = mobjSegParent
        End Get
        Set(ByVal Value As NGEPMISegmentParent)
            mobjSegParent = Value
        End Set
    End Property

    Public Property Required() As Boolean
        Get
            Return mbRequired
        End Get

        Set(ByVal Value As Boolean)
            mbRequired = Value
            ' Each True assignment adds one to the parent's count, and a False assignment adds
            ' nothing.
            If mbRequired Then Me.mobjSegParent.IncrementSegmentCount()
        End Set
    End Property
    Public Property Address1() As String
        Get
            Address1 = msAddress1
        End Get
        Set(ByVal Value As String)
            msAddress1 = Value
        End Set
    End Property
    Public Property Address2() As String
        Get
            Address2 = msAddress2
        End Get
        Set(ByVal Value As String)
            msAddress2 = Value
        End Set
    End Property
    Private Property _NGEPMIN3Segment_N301() As String Implements _NGEPMIN3Segment.N301
        Get
            _NGEPMIN3Segment_N301 = Address1
        End Get
        Set(value As String)
            Address1 = value
        End Set
    End Property
    ''' <summary>
    ''' Values written through the interface land in msAddress2 via the public Address2 setter.
    ''' </summary>
    Private Property _NGEPMIN3Segment_N302() As String Implements _NGEPMIN3Segment.N302
        Get
            _NGEPMIN3Segment_N302 = Address2
        End Get
        Set(value As String)
            Address2 = value
        End Set
    End Property
    Private ReadOnly Property _NGEPMIN3Segment_PrintString(sFieldDelimiter As String) As String Implements _NGEPMIN3Segment.Item
        Get
            Return SuppressPrintFields(Me, sFieldDelimiter)
        End Get
    End Property
    Private Property _NGEPMIN3Segment_Required() As Boolean Implements _NGEPMIN3Segment.Required
        Get
            _NGEPMIN3Segment_Required = Required
        End Get
        Set(value As Boolean)
            Required = value
        End Set
    End Property
    ''' <summary>
    ''' SegName is fixed, and this class offers no way to change it.
    ''' </summary>
    Private ReadOnly Property _NGEPMIN3Segment_SegName() As String Implements _NGEPMIN3Segment.SegName
        Get
            Return "N3"
        End Get
    End Property
End Class

'BOA_EPM_RULE Subscriber Address - N3++SUBSCRIBER_INFO_ADDRESS2*SUBSCRIBER_INFO_ADDRESS1++
Public Class NGEPMCN3SubscriberAddr
    Implements _NGEPMIN3Segment
    Private msAddress1, msAddress2 As String
    Private mbRequired As Boolean
    ''' <summary>
    ''' Required = True dereferences this field, so it must be set first.
    ''' </summary>
    Private mobjSegParent As NGEPMISegmentParent

    Property SegmentParent() As NGEPMISegmentParent
        Get
            SegmentParent = mobjSegParent
        End Get
        Set(ByVal Value As NGEPMISegmentParent)
            mobjSegParent = Value
        End Set
    End Property

    Public Property Required() As Boolean
        Get
            Return mbRequired
        End Get

        Set(ByVal Value As Boolean)
            mbRequired = Value
            ' Example: with the parent count at 3, a single Required = True makes it 4, and
            ' Required = False then leaves it at 4.
            If mbRequired Then Me.mobjSegParent.IncrementSegmentCount()
        End Set
    End Property
    Public Property Address1() As String
        Get
            Address1 = msAddress1
        End Get
        Set(ByVal Value As String)
            msAddress1 = Value
        End Set
    End Property
    Public Property Address2() As String
        Get
            Address2 = msAddress2
        End Get
        Set(ByVal Value As String)
            msAddress2 = Value
        End Set
    End Property
    Private Property _NGEPMIN3Segment_N301() As String Implements _NGEPMIN3Segment.N301
        Get
            _NGEPMIN3Segment_N301 = Address1
        End Get
        Set(value As String)
            Address1 = value
        End Set
    End Property
    ''' <summary>
    ''' An empty second line written here is not printed, so the output is Address1 alone.
    ''' </summary>
    Private Property _NGEPMIN3Segment_N302() As String Implements _NGEPMIN3Segment.N302
        Get
            _NGEPMIN3Segment_N302 = Address2
        End Get
        Set(value As String)
            Address2 = value
        End Set
    End Property
    Private ReadOnly Property _NGEPMIN3Segment_PrintString(sFieldDelimiter As String) As String Implements _NGEPMIN3Segment.Item
        Get
            Return SuppressPrintFields(Me, sFieldDelimiter)
        End Get
    End Property
    ''' <summary>
    ''' Through the interface or directly, every True assignment reaches IncrementSegmentCount.
    ''' </summary>
    Private Property _NGEPMIN3Segment_Required() As Boolean Implements _NGEPMIN3Segment.Required
        Get
            _NGEPMIN3Segment_Required = Required
        End Get
        Set(value As Boolean)
            Required = value
        End Set
    End Property
    Private ReadOnly Property _NGEPMIN3Segment_SegName() As String Implements _NGEPMIN3Segment.SegName
        Get
            Return "N3"
        End Get
    End Property
End Class

'BOA_EPM_RULE Svc Fac Address - N3++SVC_FAC_ADDR_ADDRESS2*SVC_FAC_ADDR_ADDRESS1++
Public Class NGEPMCN3SvcFacAddr
    Implements _NGEPMIN3Segment
    Private msAddress1, msAddress2 As String
    Private mbRequired As Boolean
    ''' <summary>
    ''' This field is shared across the class's members only through SegmentParent and the Required
    ''' setter.
    ''' </summary>
    Private mobjSegParent As NGEPMISegmentParent

    Property SegmentParent() As NGEPMISegmentParent
        Get
            SegmentParent = mobjSegParent
        End Get
        Set(ByVal Value As NGEPMISegmentParent)
            mobjSegParent = Value
        End Set
    End Property

    Public Property Required() As Boolean
        Get
            Return mbRequired
        End Get

        Set(ByVal Value As Boolean)
            mbRequired = Value
            ' The setter has no guard against repeated True values, so the count grows by one on
            ' each of them.
            If mbRequired Then Me.mobjSegParent.IncrementSegmentCount()
        End Set
    End Property
    Public Property Address1() As String
        Get
            Address1 = msAddress1
        End Get
        Set(ByVal Value As String)
            msAddress1 = Value
        End Set
    End Property
    Public Property Address2() As String
        Get
            Address2 = msAddress2
        End Get
        Set(ByVal Value As String)
            msAddress2 = Value
        End Set
    End Property
    Private Property _NGEPMIN3Segment_N301() As String Implements _NGEPMIN3Segment.N301
        Get
            _NGEPMIN3Segment_N301 = Address1
        End Get
        Set(value As String)
            Address1 = value
        End Set
    End Property
    ''' <summary>
    ''' Forwards to Address2, so the interface and public views cannot diverge.
    ''' </summary>
    Private Property _NGEPMIN3Segment_N302() As String Implements _NGEPMIN3Segment.N302
        Get
            _NGEPMIN3Segment_N302 = Address2
        End Get
        Set(value As String)
            Address2 = value
        End Set
    End Property
    Private ReadOnly Property _NGEPMIN3Segment_PrintString(sFieldDelimiter As String) As String Implements _NGEPMIN3Segment.Item
        Get
            ' SuppressPrintFields receives this object as an _NGEPMIN3Segment and reads N301 and
            ' N302 back through the forwarding properties above.
            Return SuppressPrintFields(Me, sFieldDelimiter)
        End Get
    End Property
    Private Property _NGEPMIN3Segment_Required() As Boolean Implements _NGEPMIN3Segment.Required
        Get
            _NGEPMIN3Segment_Required = Required
        End Get
        Set(value As Boolean)
            Required = value
        End Set
    End Property
    ''' <summary>
    ''' Always returns "N3", the same as every other address class in this file.
    ''' </summary>
    Private ReadOnly Property _NGEPMIN3Segment_SegName() As String Implements _NGEPMIN3Segment.SegName
        Get
            Return "N3"
        End Get
    End Property
End Class
