''' <summary>
''' Ordered holder for the AMT entries of one claim. Entries go in only through the AddX
''' factories, and each entry class fixes its own qualifier code. Lookup is by 1-based index or
''' by an optional string key.
''' </summary>
Public Class NGEPMCAMTSegments
    Implements IEnumerable

    ''' <summary>
    ''' A Visual Basic Collection: indexes start at 1, keys are compared without regard to case,
    ''' and adding a key that is already present throws.
    ''' </summary>
    Private mcolAMTSegments As New Collection

    Private Function Add(Optional ByRef sKey As String = "") As _NGEPMIAMTSegment
        ' create a new object
        Dim objNewMember As _NGEPMIAMTSegment
        objNewMember = New NGEPMIAMTSegment

        If Len(sKey) = 0 Then
            mcolAMTSegments.Add(objNewMember)
        Else
            mcolAMTSegments.Add(objNewMember, sKey)
        End If

        ' return the object created
        Add = objNewMember

        ' GOODBYE
        objNewMember = Nothing
    End Function 'Add


    ''' <summary>
    ''' Every AddX factory below follows this pattern: create the entry, store it through
    ''' AddAMTSegment, and return it. SegmentParent is not set here. For entry classes such as
    ''' NGEPMCAMTServiceTax, the caller must set it before setting Required to True, or the
    ''' Required setter throws on a Nothing parent.
    ''' </summary>
    Public Function AddCreditCard(Optional ByVal sKey As String = "") As NGEPMCAMTCreditCard

        ' create a new object
        Dim objNewMember As NGEPMCAMTCreditCard
        objNewMember = New NGEPMCAMTCreditCard
        ' An empty key stores the entry without a key. A duplicate key throws, so the new
        ' entry is neither stored nor returned.
        AddAMTSegment(objNewMember, sKey)

        ' return the object created
        AddCreditCard = objNewMember

        ' GOODBYE
        objNewMember = Nothing
    End Function 'AddCreditCard

    ''' <summary>
    ''' sKey is ByRef in this and the following factories, but AddAMTSegment takes it ByVal and
    ''' nothing assigns it, so the caller's variable never changes.
    ''' </summary>
    Public Function AddPatient(Optional ByRef sKey As String = "") As NGEPMCAMTPatient
        ' create a new object
        Dim objNewMember As NGEPMCAMTPatient
        objNewMember = New NGEPMCAMTPatient
        AddAMTSegment(objNewMember, sKey)
        ' return the object created
        AddPatient = objNewMember

        ' GOODBYE
        objNewMember = Nothing
    End Function 'AddPatient

    Public Function AddCobPayer(Optional ByRef sKey As String = "") As NGEPMCAMTCOBPayer
        ' create a new object
        Dim objNewMember As NGEPMCAMTCOBPayer
        objNewMember = New NGEPMCAMTCOBPayer
        AddAMTSegment(objNewMember, sKey)
        ' return the object created
        AddCobPayer = objNewMember

        ' GOODBYE
        objNewMember = Nothing
    End Function 'AddCobPayer

    Public Function AddCobAllowed(Optional ByRef sKey As String = "") As NGEPMCAMTCOBAllowed
        ' create a new object
        Dim objNewMember As NGEPMCAMTCOBAllowed
        objNewMember = New NGEPMCAMTCOBAllowed
        AddAMTSegment(objNewMember, sKey)
        ' return the object created
        AddCobAllowed = objNewMember

        ' GOODBYE
        objNewMember = Nothing
    End Function 'AddCobAllowed

    Public Function AddCarePaid100(Optional ByRef sKey As String = "") As NGEPMCAMTCarePaid100
        ' create a new object
        Dim objNewMember As NGEPMCAMTCarePaid100
        objNewMember = New NGEPMCAMTCarePaid100
        AddAMTSegment(objNewMember, sKey)
        ' return the object created
        AddCarePaid100 = objNewMember

        ' GOODBYE
        objNewMember = Nothing
    End Function 'AddCarePaid100

    Public Function AddCarePaid80(Optional ByRef sKey As String = "") As NGEPMCAMTCarePaid80
        ' create a new object
        Dim objNewMember As NGEPMCAMTCarePaid80
        objNewMember = New NGEPMCAMTCarePaid80
        AddAMTSegment(objNewMember, sKey)
        ' return the object created
        AddCarePaid80 = objNewMember

        ' GOODBYE
        objNewMember = Nothing
    End Function 'AddCarePaid80

    Public Function AddCOBCareBTrust(Optional ByRef sKey As String = "") As NGEPMCAMTCOBCareBTrust
        ' create a new object
        Dim objNewMember As NGEPMCAMTCOBCareBTrust
        objNewMember = New NGEPMCAMTCOBCareBTrust
        AddAMTSegment(objNewMember, sKey)
        ' return the object created
        AddCOBCareBTrust = objNewMember

        ' GOODBYE
        objNewMember = Nothing
    End Function 'AddCOBCareBTrust

    Public Function AddCOBCareTrust(Optional ByRef sKey As String = "") As NGEPMCAMTCOBCareTrust
        ' create a new object
        Dim objNewMember As NGEPMCAMTCOBCareTrust
        objNewMember = New NGEPMCAMTCOBCareTrust
        AddAMTSegment(objNewMember, sKey)
        ' return the object created
        AddCOBCareTrust = objNewMember

        ' GOODBYE
        objNewMember = Nothing
    End Function 'AddCOBCareTrust

    Public Function AddCOBCharges(Optional ByRef sKey As String = "") As NGEPMCAMTCOBCharges
        ' create a new object
        Dim objNewMember As NGEPMCAMTCOBCharges
        objNewMember = New NGEPMCAMTCOBCharges
        AddAMTSegment(objNewMember, sKey)
        ' return the object created
        AddCOBCharges = objNewMember

        ' GOODBYE
        objNewMember = Nothing
    End Function 'AddCOBCharges

    Public Function AddCOBTotalCare(Optional ByRef sKey As String = "") As NGEPMCAMTCOBTotalCare
        ' create a new object
        Dim objNewMember As NGEPMCAMTCOBTotalCare
        objNewMember = New NGEPMCAMTCOBTotalCare
        AddAMTSegment(objNewMember, sKey)
        ' return the object created
        AddCOBTotalCare = objNewMember

        ' GOODBYE
        objNewMember = Nothing
    End Function 'AddCOBTotalCare

    Public Function AddCOBTotalDenied(Optional ByRef sKey As String = "") As NGEPMCAMTCOBTotalDenied
        ' create a new object
        Dim objNewMember As NGEPMCAMTCOBTotalDenied
        objNewMember = New NGEPMCAMTCOBTotalDenied
        AddAMTSegment(objNewMember, sKey)
        ' return the object created
        AddCOBTotalDenied = objNewMember

        ' GOODBYE
        objNewMember = Nothing
    End Function 'AddCOBTotalDenied

    Public Function AddCOBTotalNonCovered(Optional ByRef sKey As String = "") As NGEPMCAMTCOBTotalNonCovered
        ' create a new object
        Dim objNewMember As NGEPMCAMTCOBTotalNonCovered
        objNewMember = New NGEPMCAMTCOBTotalNonCovered
        AddAMTSegment(objNewMember, sKey)
        ' return the object created
        AddCOBTotalNonCovered = objNewMember

        ' GOODBYE
        objNewMember = Nothing
    End Function 'AddCobTotalNonCovered

    Public Function AddDRG(Optional ByRef sKey As String = "") As NGEPMCAMTDRG
        ' create a new object
        Dim objNewMember As NGEPMCAMTDRG
        objNewMember = New NGEPMCAMTDRG
        AddAMTSegment(objNewMember, sKey)
        ' return the object created
        AddDRG = objNewMember

        ' GOODBYE
        objNewMember = Nothing
    End Function 'AddDRG

    Public Function AddFacilityTax(Optional ByRef sKey As String = "") As NGEPMCAMTFacilityTax
        ' create a new object
        Dim objNewMember As NGEPMCAMTFacilityTax
        objNewMember = New NGEPMCAMTFacilityTax
        AddAMTSegment(objNewMember, sKey)
        ' return the object created
        AddFacilityTax = objNewMember

        ' GOODBYE
        objNewMember = Nothing
    End Function 'AddFacilityTax

    Public Function AddPatientAmountDue(Optional ByRef sKey As String = "") As NGEPMCAMTPatientAmountDue
        ' create a new object
        Dim objNewMember As NGEPMCAMTPatientAmountDue
        objNewMember = New NGEPMCAMTPatientAmountDue
        AddAMTSegment(objNewMember, sKey)
        ' return the object created
        AddPatientAmountDue = objNewMember

        ' GOODBYE
        objNewMember = Nothing
    End Function 'AddPatientAmountDue

    Public Function AddPayerAmountDue(Optional ByRef sKey As String = "") As NGEPMCAMTPayerAmountDue
        ' create a new object
        Dim objNewMember As NGEPMCAMTPayerAmountDue
        objNewMember = New NGEPMCAMTPayerAmountDue
        AddAMTSegment(objNewMember, sKey)
        ' return the object created
        AddPayerAmountDue = objNewMember

        ' GOODBYE
        objNewMember = Nothing
    End Function 'AddPayerAmountDue

    Public Function AddPriorPayment(Optional ByRef sKey As String = "") As NGEPMCAMTPriorPayment
        ' create a new object
        Dim objNewMember As NGEPMCAMTPriorPayment
        objNewMember = New NGEPMCAMTPriorPayment
        AddAMTSegment(objNewMember, sKey)
        ' return the object created
        AddPriorPayment = objNewMember

        ' GOODBYE
        objNewMember = Nothing
    End Function 'AddPriorPayment

    Public Function AddServiceTax(Optional ByRef sKey As String = "") As NGEPMCAMTServiceTax
        ' create a new object
        Dim objNewMember As NGEPMCAMTServiceTax
        objNewMember = New NGEPMCAMTServiceTax
        AddAMTSegment(objNewMember, sKey)
        ' return the object created
        AddServiceTax = objNewMember

        ' GOODBYE
        objNewMember = Nothing
    End Function 'AddServiceTax


    Public Function AddCobPatientResp(Optional ByRef sKey As String = "") As NGEPMCAMTCOBPatResp
        ' create a new object
        Dim objNewMember As NGEPMCAMTCOBPatResp
        objNewMember = New NGEPMCAMTCOBPatResp
        AddAMTSegment(objNewMember, sKey)
        ' return the object created
        AddCobPatientResp = objNewMember

        ' GOODBYE
        objNewMember = Nothing
    End Function 'AddCobPatientResp

    Public Function AddCobCoverage(Optional ByRef sKey As String = "") As NGEPMCAMTCOBCovered
        ' create a new object
        Dim objNewMember As NGEPMCAMTCOBCovered
        objNewMember = New NGEPMCAMTCOBCovered
        AddAMTSegment(objNewMember, sKey)
        ' return the object created
        AddCobCoverage = objNewMember

        ' GOODBYE
        objNewMember = Nothing
    End Function 'AddCobCoverage

    Public Function AddCOBDiscount(Optional ByRef sKey As String = "") As NGEPMCAMTCOBDiscount
        ' create a new object
        Dim objNewMember As NGEPMCAMTCOBDiscount
        objNewMember = New NGEPMCAMTCOBDiscount
        AddAMTSegment(objNewMember, sKey)
        ' return the object created
        AddCOBDiscount = objNewMember

        ' GOODBYE
        objNewMember = Nothing
    End Function 'AddCOBDiscount

    Public Function AddCOBDayLimit(Optional ByRef sKey As String = "") As NGEPMCAMTCOBDayLimit
        ' create a new object
        Dim objNewMember As NGEPMCAMTCOBDayLimit
        objNewMember = New NGEPMCAMTCOBDayLimit
        AddAMTSegment(objNewMember, sKey)
        ' return the object created
        AddCOBDayLimit = objNewMember

        ' GOODBYE
        objNewMember = Nothing
    End Function 'AddCOBDayLimit

    Public Function AddCOBTax(Optional ByRef sKey As String = "") As NGEPMCAMTCOBTax
        ' create a new object
        Dim objNewMember As NGEPMCAMTCOBTax
        objNewMember = New NGEPMCAMTCOBTax
        AddAMTSegment(objNewMember, sKey)
        ' return the object created
        AddCOBTax = objNewMember

        ' GOODBYE
        objNewMember = Nothing
    End Function 'AddCOBTax

    Public Function AddCOBTotalClaim(Optional ByRef sKey As String = "") As NGEPMCAMTCOBTotalClaim
        ' create a new object
        Dim objNewMember As NGEPMCAMTCOBTotalClaim
        objNewMember = New NGEPMCAMTCOBTotalClaim
        AddAMTSegment(objNewMember, sKey)
        ' return the object created
        AddCOBTotalClaim = objNewMember

        ' GOODBYE
        objNewMember = Nothing
    End Function 'AddCOBTotalClaim

    Public Function AddCOBPostage(Optional ByRef sKey As String = "") As NGEPMCAMTCOBPostage
        ' create a new object
        Dim objNewMember As NGEPMCAMTCOBPostage
        objNewMember = New NGEPMCAMTCOBPostage
        AddAMTSegment(objNewMember, sKey)
        ' return the object created
        AddCOBPostage = objNewMember

        ' GOODBYE
        objNewMember = Nothing
    End Function 'AddCOBPostage

    Public Function AddCobApproved(Optional ByRef sKey As String = "") As NGEPMCAMTCOBApproved
        ' create a new object
        Dim objNewMember As NGEPMCAMTCOBApproved
        objNewMember = New NGEPMCAMTCOBApproved
        AddAMTSegment(objNewMember, sKey)
        ' return the object created
        AddCobApproved = objNewMember

        ' GOODBYE
        objNewMember = Nothing
    End Function 'AddCOBApproved


    Public Function AddPurchasedSvc(Optional ByRef sKey As String = "") As NGEPMCAMTPurchasedSvc
        ' create a new object
        Dim objNewMember As NGEPMCAMTPurchasedSvc
        objNewMember = New NGEPMCAMTPurchasedSvc
        AddAMTSegment(objNewMember, sKey)
        ' return the object created
        AddPurchasedSvc = objNewMember

        ' GOODBYE
        objNewMember = Nothing
    End Function 'AddPurchasedSvc

    ''' <summary>
    ''' vIndexKey may be a 1-based Integer position or a string key. An unknown key or an
    ''' out-of-range index throws rather than returning Nothing.
    ''' </summary>
    Default Public ReadOnly Property Item(ByVal vIndexKey As Object) As _NGEPMIAMTSegment
        Get
            Return mcolAMTSegments.Item(vIndexKey)
        End Get
    End Property 'Item


    ''' <summary>
    ''' Counts every stored entry, whether or not Required is set, so it can differ from the
    ''' parent's segment count.
    ''' </summary>
    Public ReadOnly Property Count() As Integer
        Get
            Return mcolAMTSegments.Count
        End Get
    End Property 'Count

    ''' <summary>
    ''' Enumerates entries in the order they were added. Items come back typed as Object.
    ''' </summary>
    Public Function GetEnumerator() As System.Collections.IEnumerator Implements IEnumerable.GetEnumerator
        Return mcolAMTSegments.GetEnumerator
    End Function 'GetEnumerator

    ''' <summary>
    ''' Removing by position shifts every later entry down one index, so positions read before a
    ''' removal no longer match.
    ''' </summary>
    Public Sub Remove(ByVal iIndex As Integer)
        mcolAMTSegments.Remove(iIndex)
    End Sub 'Remove

    ''' <summary>
    ''' Removes by key; a key not in the collection throws. Neither Remove lowers the parent's
    ''' segment count that a required entry already added.
    ''' </summary>
    Public Sub Remove(ByRef sKey As String)
        mcolAMTSegments.Remove(sKey)
    End Sub 'Remove

    ''' <summary>
    ''' Shared by all factories so keyed and unkeyed storage follow one rule.
    ''' </summary>
    Private Sub AddAMTSegment(ByVal objSegment As _NGEPMIAMTSegment, Optional ByVal sKey As String = "")
        ' Len treats Nothing as length 0, so a Nothing key is stored the same way as an empty
        ' one.
        If Len(sKey) = 0 Then
            mcolAMTSegments.Add(objSegment)
        Else
            mcolAMTSegments.Add(objSegment, sKey)
        End If

    End Sub

    ''' <summary>
    ''' Kill mcolAMTSegments collection 
    ''' </summary>
    ''' <remarks>Call when finished with all edi components.</remarks>
    Public Sub KillSegments()
        ' Clears only this collection. The entries are not touched, so any counts they already
        ' added to the parent stay, and references held elsewhere still work.
        mcolAMTSegments.Clear()
        Dim objSegment As _NGEPMIAMTSegment = Nothing

    End Sub
End Class
