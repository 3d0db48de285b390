' Keeps two shared lookup tables for significant events, along with connection settings and one
' shared events object. LoadEncounterStatusDesc fills gcEncounterStatusDescs from the database. It
' builds a SELECT on a transaction object, passes it to gcODBC.DBLoadArray, and copies the
' returned rows into the collection, with each code as the key and its description as the value.
' LoadEventMessages fills gcEventMsgs from a fixed list, keyed by the event number as a string.
' Both routines create their collection if it is Nothing and fill it only when it is empty.
' Callers can therefore run them again at no cost, and a collection that already holds items is
' never refreshed.
Option Strict Off
Option Explicit On

Imports GalraNo.Epm.Components
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.Misc

''' <summary>
''' As a Module, every member here is shared across the whole process. The collections are created
''' when the module's fields initialize, but both Load routines check again for Nothing, because any
''' caller can assign Nothing to these public fields.
''' </summary>
Module modSigEvents

    ''' <summary>
    ''' Event text, keyed by the event number converted with CStr. Look entries up with a string
    ''' key. An Integer argument selects by position instead: gcEventMsgs("7") gives "Encounter
    ''' Status Change", but gcEventMsgs(7) gives the seventh item added, "Batch Encounter Collection
    ''' Letters Electronic". A number with no entry, such as "25", raises an error on lookup.
    ''' </summary>
    Public gcEventMsgs As New Collection
    ''' <summary>
    ''' Encounter status descriptions keyed by the code column of code_tables.
    ''' LoadEncounterStatusDesc fills it, and it stays empty until that routine has run once.
    ''' </summary>
    Public gcEncounterStatusDescs As New Collection

    Public glRefCount As Integer
    Public gsDSN As String
    Public gsDBUser As String
    Public gsDBPassword As String
    Public gsDBConnectionString As String

    ''' <summary>
    ''' Created along with the module's other shared fields, so every caller in the process uses
    ''' this one instance.
    ''' </summary>
    Public mcSigEvents As New MITAREXSigEvents

    ''' <summary>
    ''' Only rows whose code_type matches 'sys_vstat' are read. The return value of gcMisc.Process
    ''' goes into lRtn, but the copy loop depends only on lRows. If the call reports no rows, the
    ''' collection stays empty, and the next call queries again. Each row adds one entry: a row with
    ''' code "X" and description "Y" becomes the item "Y" under the key "X".
    ''' </summary>
    Public Sub LoadEncounterStatusDesc()

        ' lCnt and lRows are both passed to DBLoadArray for it to fill in. Afterwards only lRows
        ' is read, as the number of result rows.
        Dim lCnt As Short
        Dim lRows As Integer
        Dim vRootNode As Object
        Dim vDBRows As Object
        Dim sMessage As String
        ' Row index, starting at 1 because the result array's rows are read from 1 up to lRows.
        Dim X As Integer
        Dim vStatusDetPtr As Object
        Dim lRtn As Short
        ' Created fresh on each call. Init runs before Trans, Table, Columns and Where are set, so
        ' those four settings are the ones the query is built from.
        Dim Status As MITAREXTransType = New MITAREXTransType
        ' Read as (column, row). Column 1 is code and column 2 is description, in the order named
        ' in Columns. It is Nothing until DBLoadArray fills it.
        Dim vResultsArray(,) As String

100:    On Error GoTo procError
102:    vResultsArray = Nothing

104:    If gcEncounterStatusDescs Is Nothing Then
106:        gcEncounterStatusDescs = New Collection
108:    End If

110:    If gcEncounterStatusDescs.Count = 0 Then
            'Initialize the variable from the transcation type object.
112:        With Status
114:            .Init()
                'Define the columns to be selected from the database
116:            .Trans = "SELECT"
118:            .Table = "code_tables"
                '****Fields - All the feild you want to select.
120:            .Columns = "code, description"
                '****Condition - Used for WHERE CLAUSE CONDITION
122:            .Where = "WHERE code_type LIKE 'sys_vstat'"
                '*************************************************************************
124:        End With
            'After preparing the transtype object, get the read data (Possible multiple rows) into a local array
126:        lRtn = gcMisc.Process(gcODBC.DBLoadArray(Status, vResultsArray, lCnt, lRows))

128:        If lRows > 0 Then
130:            For X = 1 To lRows
132:                gcEncounterStatusDescs.Add(vResultsArray(2, X), vResultsArray(1, X))
134:            Next X
136:        End If
138:    End If

' Every error in this routine reaches here through procError, as does normal completion, so the array and the
' transaction object are released either way. An error from a duplicate code part way through the
' loop leaves the rows added so far in place. Because the count is then above zero, later calls do
' not reload. Collection keys compare without regard to case, so codes that differ only in case
' count as duplicates.
procCleanUp:
140:    vResultsArray = Nothing
142:    Status = Nothing
144:    Exit Sub

' Reports the error through gcMisc.MMErrorMsg with the component and routine names, then moves to
' the cleanup. Resume, unlike GoTo, ends the active error state, so the cleanup runs as ordinary
' code.
procError:
146:    gcMisc.MMErrorMsg(Err, "MMSignificantEvents", "LoadEncounterStatusDesc")
148:    Resume procCleanUp

    End Sub

    ''' <summary>
    ''' Fills the table from literals, with no database access. Each Add takes the text first and
    ''' the key second, so the key is the string form of the number, such as "199". The routine has
    ''' no On Error handler, so an error from Add, such as a key already present, goes straight to
    ''' the caller.
    ''' </summary>
    Public Sub LoadEventMessages()

102:    If gcEventMsgs Is Nothing Then
104:        gcEventMsgs = New Collection
106:    End If

108:    If gcEventMsgs.Count = 0 Then

110:        With gcEventMsgs
112:            .Add("Started For The First Time", CStr(0))
114:            .Add("Budget Letters Printed", CStr(1))
116:            .Add("Budget Letters Exported", CStr(199))
                ' Printed, Exported and Electronic versions of a letter use unrelated numbers,
                ' such as 1, 199 and 200. Lookups by key are unaffected, but walking the
                ' collection by position follows this listing order, not numeric order.
                .Add("Budget Letters Electronic", CStr(200))
118:            .Add("Batch Encounter Collection Letters Printed", CStr(2))
120:            .Add("Batch Encounter Collection Letters Exported", CStr(205))
                ' Together with the two entries above, this completes the letter triple 2, 205 and
                ' 206.
                .Add("Batch Encounter Collection Letters Electronic", CStr(206))
122:            .Add("Recall Notification Sent To Home Address", CStr(3))
124:            .Add("Recall Print Date Reset", CStr(158))
126:            .Add("Appointment Letters Printed", CStr(4))
128:            .Add("Appointment Letters Exported", CStr(197))
                ' Appointment letters use 4 for printed, 197 for exported and 198 for electronic.
                .Add("Appointment Letters Electronic", CStr(198))
                ' Number 159 sits among the appointment entries, apart from the other print-date
                ' resets (156, 157 and 158).
                .Add("Reminder Print Date Reset", CStr(159))
130:            .Add("Invoices Printed", CStr(5))
132:            .Add("Statements Printed", CStr(6))
                ' Number 93 is placed next to the statement entries, so its position here is far
                ' from where it falls in numeric order.
                .Add("Budget Statement Printed", CStr(93))
134:            .Add("Statements Exported", CStr(194))
136:            .Add("Encounter Status Change", CStr(7))
138:            .Add("Encounter Collection Agency Change", CStr(8))
140:            .Add("Claim Deleted From Encounter", CStr(9))
142:            .Add("New Encounter Created", CStr(10))
                ' Fills the gap between 10 and 12, so numbers 7 through 24 have no holes.
                .Add("Claim suppressed due to payer master indicator", CStr(11))
144:            .Add("Referral Request Issued", CStr(12))
146:            .Add("Referral Request Response Received", CStr(13))
148:            .Add("Eligibility Inquiry Issued", CStr(14))
150:            .Add("Eligibility Inquiry Response Received", CStr(15))
152:            .Add("Claim Created", CStr(16))
154:            .Add("Chart Created", CStr(17))
156:            .Add("Encounter Deleted", CStr(18))
158:            .Add("Merge People", CStr(19))
160:            .Add("Merge Accounts", CStr(20))
162:            .Add("Merge Charts", CStr(21))
164:            .Add("Merge Encounters", CStr(22))
166:            .Add("Address Changed Via ""Change of Address Update"" Process", CStr(23))
168:            .Add("Patient Status Change", CStr(24))
170:            .Add("Form Template Printed", CStr(29))
172:            .Add("Label Template Printed", CStr(30))
174:            .Add("Account Form Template Printed", CStr(31))
176:            .Add("Medical Necessity Created ", CStr(32))
178:            .Add("Encounter Accessed", CStr(33))
180:            .Add("Account Accessed", CStr(34))
182:            .Add("Chart Accessed", CStr(35))
184:            .Add("Encounter Charge Deleted", CStr(36))
186:            .Add("Invoice Charge Deleted", CStr(37))
188:            .Add("PHI Field Modified", CStr(38))
190:            .Add("Relationship Hidden", CStr(39))
192:            .Add("Relationship Deleted", CStr(40))
194:            .Add("Encounter Insurance Deleted", CStr(41))
196:            .Add("Encounter Insurance Re-Ordered", CStr(42))
198:            .Add("Appointment Accessed", CStr(43))
200:            .Add("Privacy Notice Information Change", CStr(44))
202:            .Add("Employer Insurance Change", CStr(45))
204:            .Add("Charge Outsourced", CStr(46))
206:            .Add("Charge Outsource Status Reset", CStr(47))
208:            .Add("Copy of Archived Claim Printed", CStr(48))
210:            .Add("Unposted Transaction Deleted", CStr(55))
212:            .Add("Balance Control Change", CStr(56))
214:            .Add("Page Filed", CStr(58))
216:            .Add("Page Re-Filed", CStr(59))
218:            .Add("Page Deleted", CStr(77))
220:            .Add("Page Scanned", CStr(57))
222:            .Add("Page Imported", CStr(100))
224:            .Add("Page Appended", CStr(101))
226:            .Add("Document Exported", CStr(102))
228:            .Add("Document Management PAQ Item Accepted", CStr(121))
230:            .Add("Document Management PAQ Item Rejected", CStr(122))
232:            .Add("Document Management PAQ Item Reassigned", CStr(123))
234:            .Add("Document Management PAQ Item Added", CStr(124))
236:            .Add("Document Management Image Sent to Patient Portal, all pages viewed", CStr(142))
238:            .Add("Document Management Image Sent to Patient Portal, Expedited preview", CStr(143))
240:            .Add("Document Management Image Recalled from Patient Portal, Image not viewed", CStr(144))
242:            .Add("Document Management Image Recalled from Patient Portal, Image viewed", CStr(145))
                ' The document batch events use consecutive numbers 160 to 163. A name change uses
                ' 186, added later in numeric terms but listed with this group.
                .Add("Document Management Batch Created", CStr(160))
                .Add("Document Management Batch Cancelled", CStr(161))
                .Add("Document Management Batch Posted", CStr(162))
                .Add("Document Management Batch Unlocked", CStr(163))
                .Add("Document Management Batch Name Changed", CStr(186))
244:            .Add("Page Moved", CStr(61))
246:            .Add("Page Viewed", CStr(64))
248:            .Add("Page Annotated", CStr(62))
250:            .Add("Page Hidden", CStr(60))
252:            .Add("Document Deleted", CStr(85))
254:            .Add("User Created To-Do", CStr(63))
256:            .Add("Un-Reviewed Document Signed", CStr(65))
258:            .Add("Reviewed Document Signed", CStr(66))
260:            .Add("Demographics updated by External MPI system", CStr(67))
                'To capture appointnment Waitlist created event
                .Add("Appointment Waitlist Created", CStr(68))
                'To capture appointment Waitlist Deleted event
                .Add("Appointment Waitlist Deleted", CStr(69))
                'To capture appointment Waitlist completed successfully event
                .Add("Appointment Waitlist Completed Successfully", CStr(70))
262:            .Add("Invalid Login Attempt - PIN", CStr(71))
264:            .Add("Invalid Login Attempt - Username/Password", CStr(72))
266:            .Add("Valid Login", CStr(73))
268:            .Add("Valid Logout - EHR", CStr(74))
270:            .Add("Valid Logout - PM", CStr(75))
                ' The logout variants are numbered 74, 75 and 76, one for each area named in the
                ' text.
                .Add("Valid Logout - Document Management", CStr(76))
272:            .Add("Budget Plan Established", CStr(78))
274:            .Add("Budget Payment Posted", CStr(79))
276:            .Add("Budget Plan Disabled", CStr(80))

278:            .Add("Reports Ran By User", CStr(81))
280:            .Add("Security Item Modified", CStr(82))
282:            .Add("Statement Counter Reset", CStr(83))
284:            .Add("Statement Print Date Reset", CStr(156))
286:            .Add("Budget Print Date Reset", CStr(157))

288:            .Add("Person/Patient Lookup Criteria", CStr(84))
290:            .Add("Duplicate Person Screen Bypassed", CStr(86))
292:            .Add("Re-establish Budget Plan", CStr(87))
294:            .Add("Multiple Station Logon Not Allowed", CStr(88))
296:            .Add("Multiple Station Logon Limit Exceeded", CStr(89))
298:            .Add("Patient Allergy Deleted", CStr(90))
300:            .Add("Budget Plan Terminated", CStr(91))
302:            .Add("Custom Dunning Message Changed", CStr(92))
304:            .Add("Appointment Conflict Override", CStr(94))
306:            .Add("Task Field Modified", CStr(95))
308:            .Add("Encounter Field Modified", CStr(96))
310:            .Add("Chart Guarantor Changed", CStr(97))
312:            .Add("Encounter Guarantor Changed", CStr(98))
314:            .Add("Batch Account Collection Letters Printed", CStr(99))
316:            .Add("Batch Account Collection Letters Exported", CStr(207))
                ' Account collection letters use 99, 207 and 208, the same printed, exported and
                ' electronic pattern as the encounter letters.
                .Add("Batch Account Collection Letters Electronic", CStr(208))
318:            .Add("Enterprise Batch Grouping Created", CStr(103))
320:            .Add("Practice Batch Added", CStr(104))
322:            .Add("Enterprise Batch Grouping Completed", CStr(105))
324:            .Add("Enterprise Batch Grouping Deleted", CStr(106))
326:            .Add("Enterprise Credit Card Processing Settings Changed", CStr(146))
328:            .Add("Credit Card Sale Processed", CStr(147))
330:            .Add("Credit Card Void Processed", CStr(148))
332:            .Add("Credit Card Credit Processed", CStr(149))
334:            .Add("Encounter Rate SIM and Amount Removed", CStr(141))
336:            .Add("Encounter Rate Adjustement Reversed", CStr(150))
338:            .Add("Charge Field Modified", CStr(152))
340:            .Add("Chart Accessed in EHR", CStr(117))
342:            .Add("Encounter Unlocked", CStr(116))
344:            .Add("Encounter Locked", CStr(115))
346:            .Add("Crystal Report Viewed", CStr(114))
348:            .Add("EHR Report Exported", CStr(113))
350:            .Add("", CStr(112))

352:            .Add("Medication Stop", CStr(111))
354:            .Add("Medication Renewed", CStr(110))
356:            .Add("Diagnosis Resolved", CStr(109))
358:            .Add("Allergy Resolved", CStr(108))
360:            .Add("Chart Created in EHR", CStr(107))
362:            .Add("Real-time Adjudication Request Submitted", CStr(118))
364:            .Add("Patient Procedure Activity On a Locked Encounter", CStr(119))
                ' Add event for patient reported insurance decision for Autoflow
366:            .Add("Insurance Not Confirmed During AutoFlow", CStr(120))
                ' Add event for user creation in pm/ehr
                .Add("New User Added", CStr(125))
                'Add events for chart ud fields
                .Add("Chart UD1", CStr(126))
                ' Chart UD fields follow number = 125 + field number. UD1 is 126, and UD8 is 133.
                .Add("Chart UD2", CStr(127))
                .Add("Chart UD3", CStr(128))
                .Add("Chart UD4", CStr(129))
                .Add("Chart UD5", CStr(130))
                .Add("Chart UD6", CStr(131))
                .Add("Chart UD7", CStr(132))
                .Add("Chart UD8", CStr(133))
                ' Numbers 134 to 136 continue straight after the chart UD range. Service Item
                ' Modified then jumps to 151.
                .Add("Memorized Report Deleted", CStr(134))
                .Add("Unposted Transaction Modified", CStr(135))
                .Add("Charge Credit Date Updated", CStr(136))
                .Add("Service Item Modified", CStr(151))

                'Add events for patient discounts
                .Add("Patient Discount <Name of Discount> Created", CStr(153))
                ' The angle-bracket text is stored exactly as written. Nothing in this routine
                ' substitutes a discount name into it.
                .Add("Patient Discount <Name of Discount> Edited", CStr(154))
                ' The discount events use 153 to 155, one each for created, edited and deleted.
                .Add("Patient Discount <Name of Discount> Deleted (In Progress)", CStr(155))


                ' Number 164 is listed here, and the lookup numbers 179 to 181 follow it.
                .Add("Charge UD1, UD2 Field Modified", CStr(164))
                .Add("Person Merge Lookup", CStr(179))
                .Add("Reverse Auto Adjust Process Lookup", CStr(180))
                .Add("Appointment Tooltip Viewed", CStr(181))

                ' Demand encounter letters repeat the triple pattern with 182, 203 and 204.
                .Add("Demand Encounter Letter Printed", CStr(182))
                .Add("Demand Encounter Letter Exported", CStr(203))
                .Add("Demand Encounter Letter Electronic", CStr(204))

367:            .Add("Chart Closed", CStr(183)) 'Enterprise Case#2957
368:            .Add("System Generated Report Run", CStr(184)) 'Enterprise Case#2958
369:            .Add("Appointment Lookup", CStr(185)) 'Enterprise Case#2956

370:            .Add("Encounter Daignosis Viewed", CStr(172)) 'Enterprise Case#2974
371:            .Add("Encounter Bill Printed", CStr(173)) 'Enterprise Case#2975
372:            .Add("Patient Data Sheet Printed", CStr(174)) 'Enterprise Case#2976
373:            .Add("Demand Account Letter Printed", CStr(175)) 'Enterprise Case#A0997

374:            .Add("Demand Account Letter Exported", CStr(201))
                ' Demand account letters use 175, 201 and 202, matching the encounter version's
                ' pattern.
                .Add("Demand Account Letter Electronic", CStr(202))

375:            .Add("Person Maintenance Viewed", CStr(176))
376:            .Add("Person Supporting Role Viewed", CStr(177))
377:            .Add("Claim Viewed", CStr(178))
378:            .Add("Encounter Lookup Criteria", CStr(165)) 'Case: A1264

379:            .Add("Outsource Charges Lookup Criteria", CStr(166)) 'case A1519
380:            .Add("Pending Rental Lookup Criteria", CStr(167)) 'Case#:A1908
381:            .Add("Worklog Lookup Criteria", CStr(168)) 'Case#:A1914
382:            .Add("Pending Charges Lookup Criteria", CStr(169)) 'Case#:A1908

                'Implementing as part of Case No. A1975
                'Keep track of whenever a user accesses BalCtl
383:            .Add("Balance Control Accessed", CStr(170)) 'Case#:A1975

                'Implementing as part of Case No. A0559
                'Keep track of whenever a user accesses Transaction Entry
384:            .Add("Transaction Entry Accessed", CStr(171)) 'Case#:A0559
                ' Preference changes take consecutive numbers 187 to 192: five universal ones,
                ' then one user one.
                .Add("Universal Preference: Check Interaction Changed", CStr(187))
                .Add("Universal Preference: Allergy Interaction Level Display Default Changed", CStr(188))
                .Add("Universal Preference: Allergy Interaction Level Displayed Minimum", CStr(189))
                .Add("Universal Preference: Interaction Level Display Default Changed", CStr(190))
                .Add("Universal Preference: Interaction Level Displayed Minimum Changed", CStr(191))
                .Add("User Preference: Check Interaction Changed", CStr(192))

                ' Numbers 193, 196, 209 and 195 are listed here out of numeric order. Only the
                ' keys matter for lookups, so the listing order affects nothing but iteration by
                ' position.
                .Add("New User Created", CStr(193))
                .Add("Recall Notification Sent To Patient Portal And Home Address", CStr(196))
                .Add("Recall Notification Voice Reminder Sent", CStr(209))
                .Add("Encounter Bad Debt has reached $0 balance", CStr(195))


                '***********************************************************************************
                ' Adding Encounter Charge/Alternative Diagnosis Mapping log
                .Add("Encounter Charge Alternate Diagnosis Mapped", CStr(210))
                ' Adding Encounter Alternative Diagnosis Mapping log
                .Add("Encounter Alternate Diagnosis Mapped", CStr(211))

385:        End With

386:    End If

    End Sub

End Module
