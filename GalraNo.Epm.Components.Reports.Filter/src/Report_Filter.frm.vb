' Fills in the readable ColumnDescription for one entry of the form's macColumns table. It reads
' the entry's ColumnAlias and its trimmed ColumnName, then looks the alias up in a large fixed
' table of labels. Only when no alias case assigned a label does it fall back to a second table
' keyed by the exact column name. The resulting text is written back into the same entry. If
' neither table knows the column, the result is Nothing. The routine reads and writes only the
' macColumns entry chosen by iCol and calls no other method of the form.
Imports System.ComponentModel
Imports GalraNo.Shared.Licensing


Partial Friend Class frmReportFilter
	Inherits Epm.Base.NGEPMBaseForm
	
    ''' <summary>
    ''' Derives one column's description in two stages: the alias wins over the name, and the name
    ''' is consulted only as a fallback. iCol must be a valid index into macColumns. Although iCol
    ''' is passed ByRef, the method never assigns it, so the caller's variable is left as it was.
    ''' Each call overwrites the entry's ColumnDescription, so calling it twice for the same column
    ''' gives the same result as calling it once.
    ''' </summary>
    Private Sub MMGetColumnDescription(ByRef iCol As Short)

        ' Starts as Nothing and doubles as the "not found yet" marker. Every Case below assigns a
        ' non-empty literal, so a value still equal to Nothing after the first Select means no
        ' alias matched. That is what sends control into the name-based fallback further down.
        Dim sColDesc As String = Nothing
        ' The alias is the primary lookup key and is held as a Short for the Select below. Two
        ' columns that share an alias always get the same description here, whatever their names
        ' are. For example, two columns both with alias 270 both come out as "Encounter Number".
        Dim iColIndex As Short = macColumns(iCol).ColumnAlias
        ' Trim removes leading and trailing spaces before the name is matched, so a stored name of
        ' "  Zip " still hits the "Zip" case in the fallback. Inner spaces are kept, so "Sv  It"
        ' with two spaces would not match "Sv It". The trimmed copy is used only for lookup; the
        ' entry's ColumnName itself is not changed.
        Dim sColName As String = Trim(macColumns(iCol).ColumnName)

        ' Select Case tests its clauses from top to bottom and stops at the first match. The
        ' constants below are not in numeric order (574 sits before 181, and 75 comes after 195),
        ' so finding an alias means searching the whole block. If the same number were ever listed
        ' twice, only the earlier clause would take effect. An alias with no clause leaves
        ' sColDesc as Nothing.
        Select Case iColIndex
            Case 15
                sColDesc = "County"
            Case 29
                sColDesc = "Last Statement Date"
            Case 35
                sColDesc = "Account/Encounter Budget Indicator"
            ' Aliases 46 to 51 form one consecutive run of related labels. For example, alias 48
            ' yields "Head of Household Family Income" and is stored unchanged. The column's name
            ' is then never examined, because the fallback runs only when sColDesc is still
            ' Nothing.
            Case 46
                sColDesc = "Sliding Fee Description"
            Case 47
                sColDesc = "Head of Household Family Size"
            Case 48
                sColDesc = "Head of Household Family Income"
            Case 49
                sColDesc = "Head of Household Verify Date"
            Case 50
                sColDesc = "Sliding Fee Effective Date"
            Case 51
                sColDesc = "Sliding Fee Expiration Date"
            Case 74
                sColDesc = "Type Description"
            Case 91
                sColDesc = "Source Number"
            Case 94
                sColDesc = "Patient Name"
            Case 95
                sColDesc = "City"
            Case 98
                sColDesc = "Insured Name"
            Case 120
                sColDesc = "Modifier 1"
            Case 121
                sColDesc = "Modifier 2"
            Case 122
                sColDesc = "Modifier 3"
            Case 123
                sColDesc = "Modifier 4"
            ' Once an alias clause matches, its text is final even if the column name would also
            ' match the second table. For example, alias 94 with the name "Pat Name" gets "Patient
            ' Name" here, not the fallback's "Patient Full Name".
            Case 127
                sColDesc = "Count"
            ' RVU labels for 1 to 4 alternate between a value and its total. "RVU n" is alias
            ' 127+2n and "RVU n Total" is 128+2n. For n = 3 this gives 133 and 134. Numbers 5 to 8
            ' continue the same pattern much later, at 1795 to 1802.
            Case 129
                sColDesc = "RVU 1"
            Case 130
                sColDesc = "RVU 1 Total"
            Case 131
                sColDesc = "RVU 2"
            Case 132
                sColDesc = "RVU 2 Total"
            Case 133
                sColDesc = "RVU 3"
            Case 134
                sColDesc = "RVU 3 Total"
            Case 135
                sColDesc = "RVU 4"
            Case 136
                sColDesc = "RVU 4 Total"
            ' Diagnosis code and description pairs for slots 1 to 4 follow the same alternating
            ' layout. The code is alias 135+2n and the description is 136+2n. For slot 3 that is
            ' 141 and 142. The matching risk indicators are at 1766+n, which is 1767 to 1770.
            Case 137
                sColDesc = "Diagnosis Code 1"
            Case 138
                sColDesc = "Diagnosis Description 1"
            Case 139
                sColDesc = "Diagnosis Code 2"
            Case 140
                sColDesc = "Diagnosis Description 2"
            Case 141
                sColDesc = "Diagnosis Code 3"
            Case 142
                sColDesc = "Diagnosis Description 3"
            Case 143
                sColDesc = "Diagnosis Code 4"
            Case 144
                sColDesc = "Diagnosis Description 4"
            ' Alias 574 appears here, out of numeric order among the two-hundreds. Its position
            ' has no effect, because Select Case matches the value and not the place. When adding
            ' a new alias, first check the whole block for an existing clause with the same
            ' number.
            Case 574
                sColDesc = "Person Number"
            ' "Enterprise Client Defined" 1 to 10 use alias 180+n, so 181 to 190. Numbers 11 to 14
            ' continue far away at 2559+n, which is 2570 to 2573. A label search for this family
            ' therefore has to cover both ranges.
            Case 181
                sColDesc = "Enterprise Client Defined 1"
            Case 182
                sColDesc = "Enterprise Client Defined 2"
            Case 183
                sColDesc = "Enterprise Client Defined 3"
            Case 184
                sColDesc = "Enterprise Client Defined 4"
            Case 185
                sColDesc = "Enterprise Client Defined 5"
            Case 186
                sColDesc = "Enterprise Client Defined 6"
            Case 187
                sColDesc = "Enterprise Client Defined 7"
            Case 188
                sColDesc = "Enterprise Client Defined 8"
            Case 189
                sColDesc = "Enterprise Client Defined 9"
            Case 190
                sColDesc = "Enterprise Client Defined 10"
            Case 191
                sColDesc = "Base Unit"
            Case 195
                sColDesc = "Anesthesia Alternate Code"
            ' These subgrouping labels (75 to 80) come after the 190s but are still found by
            ' value. Each pair, for location, provider and payer, takes two consecutive aliases.
            Case 75
                sColDesc = "Location Subgrouping 1"
            Case 76
                sColDesc = "Location Subgrouping 2"
            Case 77
                sColDesc = "Provider Subgrouping 1"
            Case 78
                sColDesc = "Provider Subgrouping 2"
            Case 79
                sColDesc = "Payer Subgrouping 1"
            Case 80
                sColDesc = "Payer Subgrouping 2"
            ' Some labels repeat under different aliases. "Facility" is also alias 3337, and
            ' "Group Name" (227) is also alias 629. The mapping is therefore one-way: a
            ' ColumnDescription cannot be used to recover which alias produced it.
            Case 208
                sColDesc = "Facility"
            Case 227
                sColDesc = "Group Name"
            Case 232
                sColDesc = "Secondary Payer Name"
            Case 252
                sColDesc = "Type Of Service"
            Case 255
                sColDesc = "State"
            Case 260
                sColDesc = "Final Bill Date"
            Case 262
                sColDesc = "Notes"
            Case 269
                sColDesc = "Encounter Billable Date"
            ' Alias 270 gives "Encounter Number", and so do 617 and 3106. Any code that groups or
            ' filters columns by their description will treat these three columns as the same.
            Case 270
                sColDesc = "Encounter Number"
            Case 271
                sColDesc = "Charge Count"
            ' The descriptive texts can carry explanatory parentheses, as alias 272 does. The
            ' whole literal, parentheses included, becomes ColumnDescription. Nothing here
            ' shortens or reformats it.
            Case 272
                sColDesc = "Encounter Age (Calculated by the Current Date - Create Date)"
            Case 274
                sColDesc = "Special Program"
            Case 280
                sColDesc = "Pre List Indicator"
            Case 281
                sColDesc = "Pre List Effective Date"
            Case 282
                sColDesc = "Collection Agency"
            Case 283
                sColDesc = "Bad Debt Date"
            Case 284
                sColDesc = "Insurance/Contract Copay Amount"
            Case 285
                sColDesc = "Copay Percent"
            Case 344
                sColDesc = "Admission Source"
            Case 345
                sColDesc = "Facility Type"
            Case 346
                sColDesc = "Billing Class"
            Case 347
                sColDesc = "Billing Frequency"
            Case 348
                sColDesc = "Hold Date (Do not file until this date)"
            ' The occurrence pairs from 349 to 356 go code, date, code, date for 32a, 33a, 34a and
            ' 35a. In the b set, 357 holds the 32b date while the 32b code is at 1192. From 358
            ' on, the pairs resume in code/date order for 33b, 34b and 35b.
            Case 349
                sColDesc = "32a - Occurrence Code"
            Case 350
                sColDesc = "32a - Occurrence Date"
            Case 351
                sColDesc = "33a - Occurrence Code"
            Case 352
                sColDesc = "33a - Occurrence Date"
            Case 353
                sColDesc = "34a - Occurrence Code"
            Case 354
                sColDesc = "34a - Occurrence Date"
            Case 355
                sColDesc = "35a - Occurrence Code"
            Case 356
                sColDesc = "35a - Occurrence Date"
            Case 357
                sColDesc = "32b - Occurrence Date"
            Case 358
                sColDesc = "33b - Occurrence Code"
            Case 359
                sColDesc = "33b - Occurrence Date"
            Case 360
                sColDesc = "34b - Occurrence Code"
            Case 361
                sColDesc = "34b - Occurrence Date"
            Case 362
                sColDesc = "35b - Occurrence Code"
            Case 363
                sColDesc = "35b - Occurrence Date"
            ' Value-code labels take six aliases per letter row: 39, 40 and 41, each as a code
            ' followed by its amount. The code alias is 364 + 6·row + 2·(field−39), with rows a=0
            ' to d=3, and the amount is that number plus one. For example, 40c gives 364 + 12 + 2
            ' = 378, and its amount is 379.
            Case 364
                sColDesc = "39a - Value Code"
            Case 365
                sColDesc = "39a - Value Code Amount"
            Case 366
                sColDesc = "40a - Value Code"
            Case 367
                sColDesc = "40a - Value Code Amount"
            Case 368
                sColDesc = "41a - Value Code"
            Case 369
                sColDesc = "41a - Value Code Amount"
            Case 370
                sColDesc = "39b - Value Code"
            Case 371
                sColDesc = "39b - Value Code Amount"
            ' The literal for alias 372 ends with a space, and it is stored exactly as written.
            ' Trim is applied only to the column name, never to the description, so any code that
            ' compares descriptions will see that trailing space.
            Case 372
                sColDesc = "40b - Value Code "
            Case 373
                sColDesc = "40b - Value Code Amount"
            Case 374
                sColDesc = "41b - Value Code"
            Case 375
                sColDesc = "41b - Value Code Amount"
            Case 376
                sColDesc = "39c - Value Code"
            Case 377
                sColDesc = "39c - Value Code Amount"
            Case 378
                sColDesc = "40c - Value Code"
            Case 379
                sColDesc = "40c - Value Code Amount"
            Case 380
                sColDesc = "41c - Value Code"
            Case 381
                sColDesc = "41c - Value Code Amount"
            Case 382
                sColDesc = "39d - Value Code"
            Case 383
                sColDesc = "39d - Value Code Amount"
            Case 384
                sColDesc = "40d - Value Code"
            Case 385
                sColDesc = "40d - Value Code Amount"
            Case 386
                sColDesc = "41d - Value Code"
            Case 387
                sColDesc = "41d - Value Code Amount"
            ' Aliases 348 and 388 both start with "Hold Date" and differ only in their
            ' parenthetical text. They are separate clauses, so each column keeps its own wording.
            Case 388
                sColDesc = "Hold Date (Do not bill until this date)"
            Case 390
                sColDesc = "Delay Reason Code (Reason for the Collections Letter delay)"
            Case 391
                sColDesc = "Date Last Seen"
            Case 394
                sColDesc = "Primary Encounter Rate Billing Status"
            Case 395
                sColDesc = "Secondary Encounter Rate Billing Status"
            Case 396
                sColDesc = "Incident To Encounter Billing Indicator"
            ' Aliases 397 to 403 all produce the same text, "Condition Codes". Seven distinct
            ' columns will therefore show identical descriptions.
            Case 397
                sColDesc = "Condition Codes"
            Case 398
                sColDesc = "Condition Codes"
            Case 399
                sColDesc = "Condition Codes"
            Case 400
                sColDesc = "Condition Codes"
            Case 401
                sColDesc = "Condition Codes"
            Case 402
                sColDesc = "Condition Codes"
            Case 403
                sColDesc = "Condition Codes"
            Case 408
                sColDesc = "Federally Qualifying Health Claim Indicator"
            Case 409
                sColDesc = "Federally Qualifying Health Claim Update Date"
            ' The aging-bucket labels for 412 to 418 are plain text. No day ranges are calculated
            ' in this routine, and the words are copied into the description as they are.
            Case 412
                sColDesc = "0-30 days"
            Case 413
                sColDesc = "31-60 days"
            Case 414
                sColDesc = "61-90 days"
            Case 415
                sColDesc = "91-120 days"
            Case 416
                sColDesc = "121-150 days"
            Case 417
                sColDesc = "151-180 days"
            Case 418
                sColDesc = "181-up"
            Case 437
                sColDesc = "Image Indicator"
            ' Appointment Scheduling User Defined 1 and 2 are aliases 470 and 471. Numbers 3 to 8
            ' continue at 2217+n, which is 2220 to 2225. Chart User Defined 1 to 4 are at 481+n,
            ' and 5 to 8 are at 1779+n, so for example 6 is 1785.
            Case 470
                sColDesc = "Appointment Scheduling User Defined 1"
            Case 471
                sColDesc = "Appointment Scheduling User Defined 2"
            Case 472
                sColDesc = "Appointment Status (Abbreviated)"
            Case 482
                sColDesc = "Chart User Defined 1"
            Case 483
                sColDesc = "Chart User Defined 2"
            Case 484
                sColDesc = "Chart User Defined 3"
            Case 485
                sColDesc = "Chart User Defined 4"
            Case 570
                sColDesc = "Error Description"
            Case 575
                sColDesc = "Message"
            Case 576
                sColDesc = "Error Message"
            Case 577
                sColDesc = "Page Number"
            Case 1036
                sColDesc = "Marketing Plan Name"
            Case 1037
                sColDesc = "Marketing Plan Type"
            Case 1038
                sColDesc = "Marketing Description"
            ' Alias 1192 supplies the 32b occurrence code. It sits among the late numbers, far
            ' from its matching date at 357.
            Case 1192
                sColDesc = "32b - Occurrence Code"
            Case 1726
                sColDesc = "Reinstate Date"
            Case 1749
                sColDesc = "Month and Year"
            Case 1767
                sColDesc = "Diagnosis 1 Risk Indicator"
            Case 1768
                sColDesc = "Diagnosis 2 Risk Indicator"
            Case 1769
                sColDesc = "Diagnosis 3 Risk Indicator"
            Case 1770
                sColDesc = "Diagnosis 4 Risk Indicator"
            Case 1784
                sColDesc = "Chart User Defined 5"
            Case 1785
                sColDesc = "Chart User Defined 6"
            Case 1786
                sColDesc = "Chart User Defined 7"
            Case 1787
                sColDesc = "Chart User Defined 8"
            ' The provider labels run from 156 to 165, each tied to its own alias. "Encounter
            ' Rendering Provider" at 157 matches what the fallback gives for the name "Enc
            ' Rendering". So a column with either key ends up with the same text, but the alias
            ' path is taken first.
            Case 156
                sColDesc = "Charge Rendering Provider"
            Case 157
                sColDesc = "Encounter Rendering Provider"
            Case 158
                sColDesc = "Addtl Provider"
            Case 159
                sColDesc = "Admitting Provider"
            Case 160
                sColDesc = "First Consulting Provider"
            Case 161
                sColDesc = "Second Consulting Provider"
            Case 162
                sColDesc = "Encounter Referring Provider"
            Case 163
                sColDesc = "Charge Referring Provider"
            Case 165
                sColDesc = "Supervising Provider"
            ' Encounter User Defined 1 to 4 are at 285+n. Encounter Specific 1 to 50 follow at
            ' 289+n: 290 for the first and 339 for the fiftieth. Encounter Billing/Collections 1
            ' to 4 are at 339+n. Each entry is one explicit clause; there is no arithmetic in the
            ' code.
            Case 286
                sColDesc = "Encounter User Defined 1"
            Case 287
                sColDesc = "Encounter User Defined 2"
            Case 288
                sColDesc = "Encounter User Defined 3"
            Case 289
                sColDesc = "Encounter User Defined 4"
            Case 290
                sColDesc = "Encounter Specific 1"
            Case 291
                sColDesc = "Encounter Specific 2"
            Case 292
                sColDesc = "Encounter Specific 3"
            Case 293
                sColDesc = "Encounter Specific 4"
            Case 294
                sColDesc = "Encounter Specific 5"
            Case 295
                sColDesc = "Encounter Specific 6"
            Case 296
                sColDesc = "Encounter Specific 7"
            Case 297
                sColDesc = "Encounter Specific 8"
            Case 298
                sColDesc = "Encounter Specific 9"
            Case 299
                sColDesc = "Encounter Specific 10"
            Case 300
                sColDesc = "Encounter Specific 11"
            Case 301
                sColDesc = "Encounter Specific 12"
            Case 302
                sColDesc = "Encounter Specific 13"
            Case 303
                sColDesc = "Encounter Specific 14"
            Case 304
                sColDesc = "Encounter Specific 15"
            Case 305
                sColDesc = "Encounter Specific 16"
            Case 306
                sColDesc = "Encounter Specific 17"
            Case 307
                sColDesc = "Encounter Specific 18"
            Case 308
                sColDesc = "Encounter Specific 19"
            Case 309
                sColDesc = "Encounter Specific 20"
            Case 310
                sColDesc = "Encounter Specific 21"
            Case 311
                sColDesc = "Encounter Specific 22"
            Case 312
                sColDesc = "Encounter Specific 23"
            Case 313
                sColDesc = "Encounter Specific 24"
            Case 314
                sColDesc = "Encounter Specific 25"
            Case 315
                sColDesc = "Encounter Specific 26"
            Case 316
                sColDesc = "Encounter Specific 27"
            Case 317
                sColDesc = "Encounter Specific 28"
            Case 318
                sColDesc = "Encounter Specific 29"
            Case 319
                sColDesc = "Encounter Specific 30"
            Case 320
                sColDesc = "Encounter Specific 31"
            Case 321
                sColDesc = "Encounter Specific 32"
            Case 322
                sColDesc = "Encounter Specific 33"
            Case 323
                sColDesc = "Encounter Specific 34"
            Case 324
                sColDesc = "Encounter Specific 35"
            Case 325
                sColDesc = "Encounter Specific 36"
            Case 326
                sColDesc = "Encounter Specific 37"
            Case 327
                sColDesc = "Encounter Specific 38"
            Case 328
                sColDesc = "Encounter Specific 39"
            Case 329
                sColDesc = "Encounter Specific 40"
            Case 330
                sColDesc = "Encounter Specific 41"
            Case 331
                sColDesc = "Encounter Specific 42"
            Case 332
                sColDesc = "Encounter Specific 43"
            Case 333
                sColDesc = "Encounter Specific 44"
            Case 334
                sColDesc = "Encounter Specific 45"
            Case 335
                sColDesc = "Encounter Specific 46"
            Case 336
                sColDesc = "Encounter Specific 47"
            Case 337
                sColDesc = "Encounter Specific 48"
            Case 338
                sColDesc = "Encounter Specific 49"
            Case 339
                sColDesc = "Encounter Specific 50"
            Case 340
                sColDesc = "Encounter Billing/Collections 1"
            Case 341
                sColDesc = "Encounter Billing/Collections 2"
            Case 342
                sColDesc = "Encounter Billing/Collections 3"
            Case 343
                sColDesc = "Encounter Billing/Collections 4"
            ' These status and indicator labels (392 to 420) are looked up by value alone. A
            ' column that uses any of these aliases never reaches the name table, even when its
            ' name would also match there.
            Case 392
                sColDesc = "EPSDT Referral Condition Code"
            Case 393
                sColDesc = "EPSDT Referral Code"
            Case 404
                sColDesc = "Homeless Status"
            Case 405
                sColDesc = "Migrant Worker Status"
            Case 406
                sColDesc = "Language Barrier"
            Case 407
                sColDesc = "Primary Medical Coverage"
            Case 420
                sColDesc = "Auto Create Reason Code"
            Case 425
                sColDesc = "Tertiary Payer Name"
            Case 438
                sColDesc = "Beginning Accounts Receivable"
            Case 439
                sColDesc = "Ending Accounts Receivable"
            Case 451
                sColDesc = "Expired Indicator"
            Case 452
                sColDesc = "Event Name"
            Case 486
                sColDesc = "Primary Payer Name from Last Encounter"
            Case 487
                sColDesc = "Primary Payer Name from Default Chart Guarantor"
            Case 506
                sColDesc = "Patient Payments"
            Case 557
                sColDesc = "Authorization Code"
            Case 558
                sColDesc = "Authorization Code Description"
            Case 559
                sColDesc = "Authorization Rendering"
            Case 560
                sColDesc = "Authorization Start Date"
            Case 561
                sColDesc = "Authorization End Date"
            Case 562
                sColDesc = "Authorization From CPT4"
            Case 563
                sColDesc = "Authorization To CPT4"
            Case 564
                sColDesc = "Number of Encounters Authorized"
            Case 565
                sColDesc = "Number of Encounters Left"
            Case 566
                sColDesc = "Number of Units Authorized"
            Case 567
                sColDesc = "Number of Units Left"
            Case 580
                sColDesc = "Inquiry Type"
            Case 581
                sColDesc = "Rejection Definition"
            Case 602
                sColDesc = "User Name"
            ' Alias 617 repeats the "Encounter Number" text already given to 270. It is a separate
            ' clause, so removing one of them does not affect the other.
            Case 617
                sColDesc = "Encounter Number"
            Case 760
                sColDesc = "Task Type Description"
            ' Task counts and percentages alternate from 762 to 771: "Number of …" on even aliases
            ' and "Percentage of …" on the following odd alias. For example, 766 is the overdue
            ' count and 767 is its percentage.
            Case 762
                sColDesc = "Number of Open Tasks"
            Case 763
                sColDesc = "Percentage of Tasks Open"
            Case 764
                sColDesc = "Number of Tasks Complete"
            Case 765
                sColDesc = "Percentage of Tasks Complete"
            Case 766
                sColDesc = "Number of Tasks Overdue"
            Case 767
                sColDesc = "Percentage of Tasks Overdue"
            Case 768
                sColDesc = "Number of Tasks Not Started"
            Case 769
                sColDesc = "Percentage of Tasks Not Started"
            Case 770
                sColDesc = "Number of Tasks In Progress"
            Case 771
                sColDesc = "Percentage of Tasks In Progress"
            Case 772
                sColDesc = "Task Value"
            Case 773
                sColDesc = "Subject"
            Case 774
                sColDesc = "Start Date"
            Case 775
                sColDesc = "Due Date"
            Case 778
                sColDesc = "Completion Date"
            Case 779
                sColDesc = "Completion Reason Date"
            Case 780
                sColDesc = "Status Description"
            Case 781
                sColDesc = "Priority Description"
            Case 782
                sColDesc = "Task Instructions"
            Case 783
                sColDesc = "Task Details"
            Case 784
                sColDesc = "Task Origin"
            Case 785
                sColDesc = "Assigned To"
            Case 786
                sColDesc = "Completed By"
            ' The facility identifier labels (1357 to 1366) and "Financial Class" at 1449 are
            ' fixed text. "Financial Class" is also produced by alias 153, so those two columns
            ' share one description.
            Case 1357
                sColDesc = "Medicare Facility ID"
            Case 1358
                sColDesc = "BC/BS Facility ID"
            Case 1359
                sColDesc = "Medicaid Facility ID"
            Case 1366
                sColDesc = "Facility Entity ID"
            Case 1449
                sColDesc = "Financial Class"
            Case 1681
                sColDesc = "Insured Person Number"
            ' Patient Provider User Defined 1 to 12 use alias 1688+n. For number 12 that is 1700.
            ' The labels come straight from these literals.
            Case 1689
                sColDesc = "Patient Provider User Defined 1"
            Case 1690
                sColDesc = "Patient Provider User Defined 2"
            Case 1691
                sColDesc = "Patient Provider User Defined 3"
            Case 1692
                sColDesc = "Patient Provider User Defined 4"
            Case 1693
                sColDesc = "Patient Provider User Defined 5"
            Case 1694
                sColDesc = "Patient Provider User Defined 6"
            Case 1695
                sColDesc = "Patient Provider User Defined 7"
            Case 1696
                sColDesc = "Patient Provider User Defined 8"
            Case 1697
                sColDesc = "Patient Provider User Defined 9"
            Case 1698
                sColDesc = "Patient Provider User Defined 10"
            Case 1699
                sColDesc = "Patient Provider User Defined 11"
            Case 1700
                sColDesc = "Patient Provider User Defined 12"
            Case 1743
                sColDesc = "Section Name"
            Case 1744
                sColDesc = "Third Party Payments"
            Case 1745
                sColDesc = "Third Party Adjustments"
            Case 1746
                sColDesc = "Third Party Refunds"
            Case 1751
                sColDesc = "Service Authorization Exception Code"
            Case 1752
                sColDesc = "EPSDT Encounter Condition Code"
            Case 1753
                sColDesc = "EPSDT Encounter Code Other"
            ' "Report Type", "Report Transaction Code" and "Control Number" for set 1 are at 1754
            ' to 1756. Sets 2 to 10 take three aliases each from 2511, so report type n is 2511 +
            ' 3·(n−2). For set 10 that gives 2535, and its control number is 2537.
            Case 1754
                sColDesc = "Report Type"
            Case 1755
                sColDesc = "Report Transaction Code"
            Case 1756
                sColDesc = "Control Number"
            Case 1757
                sColDesc = "Family Planning Indicator"
            Case 1758
                sColDesc = "Batch Name"
            Case 1759
                sColDesc = "Page Count"
            Case 1760
                sColDesc = "Document Count"
            ' RVU 5 to 8 use 1785+2n for the value and 1786+2n for the total. RVU 7 therefore
            ' falls at 1799 and its total at 1800, continuing the pattern that starts at alias
            ' 129.
            Case 1795
                sColDesc = "RVU 5"
            Case 1796
                sColDesc = "RVU 5 Total"
            Case 1797
                sColDesc = "RVU 6"
            Case 1798
                sColDesc = "RVU 6 Total"
            Case 1799
                sColDesc = "RVU 7"
            Case 1800
                sColDesc = "RVU 7 Total"
            Case 1801
                sColDesc = "RVU 8"
            Case 1802
                sColDesc = "RVU 8 Total"
            Case 1837
                sColDesc = "Secondary Financial Class"
            Case 1838
                sColDesc = "Tertiary Financial Class"
            Case 1842
                sColDesc = "Batch Create Date"
            Case 1843
                sColDesc = "Scanned By"
            Case 1844
                sColDesc = "Batch Status"
            Case 1845
                sColDesc = "Post Date"
            Case 1846
                sColDesc = "Posted By"
            Case 1847
                sColDesc = "Create Date"
            Case 1848
                sColDesc = "Document Number"
            Case 1849
                sColDesc = "Locked By"
            Case 1850
                sColDesc = "Locked"
            Case 1851
                sColDesc = "Station ID"
            Case 1852
                sColDesc = "Page File Location"
            ' Aliases 1915, 2202, 2203 and 1916 appear in mixed order. Select Case does not care
            ' about ordering, so a new number can be inserted anywhere as long as it appears only
            ' once.
            Case 1915
                sColDesc = "Document Type"
            Case 2202
                sColDesc = "Public Housing Primary Care"
            Case 2203
                sColDesc = "School Based Health Care"
            Case 1916
                sColDesc = "Filed By"
            Case 2109
                sColDesc = "Document has been OCR'd"
            Case 2110
                sColDesc = "Provider Signature"
            Case 2111
                sColDesc = "Response Status"
            Case 2215
                sColDesc = "Program Source"
            Case 2216
                sColDesc = "Sign Off Status"
            ' "Sliding Fee Discount Percentage" is given to both 2125 and 2563, while 2564 carries
            ' an "Encounter" prefix. Columns with 2125 and 2563 cannot be told apart by their
            ' descriptions.
            Case 2125
                sColDesc = "Sliding Fee Discount Percentage"
            Case 2179
                sColDesc = "Sliding Fee Adjustment Amount"
            Case 2188
                sColDesc = "Case Management Number"
            Case 2189
                sColDesc = "Case Management Description"
            Case 2190
                sColDesc = "Case Management Status"
            Case 2191
                sColDesc = "Case Management Employer"
            Case 2197
                sColDesc = "Statement Aging Date"
            Case 2217
                sColDesc = "Patient Payments Made on Date of Service"
            Case 2218
                sColDesc = "Encounter Copay Amount"
            Case 2220
                sColDesc = "Appointment Scheduling User Defined 3"
            Case 2221
                sColDesc = "Appointment Scheduling User Defined 4"
            Case 2222
                sColDesc = "Appointment Scheduling User Defined 5"
            Case 2223
                sColDesc = "Appointment Scheduling User Defined 6"
            Case 2224
                sColDesc = "Appointment Scheduling User Defined 7"
            Case 2225
                sColDesc = "Appointment Scheduling User Defined 8"
            Case 2226
                sColDesc = "Appointment Template Slots Booked"
            Case 2227
                sColDesc = "Appointment Template Slots Open"
            Case 2228
                sColDesc = "Utilization Percentage"
            Case 2233
                sColDesc = "Appointment Template Slots Available"
            Case 2241
                sColDesc = "Reason Code Subgrouping 1"
            Case 2242
                sColDesc = "Reason Code Subgrouping 2"
            Case 2258
                sColDesc = "Total Encounter Payments"
            Case 2260
                sColDesc = "Primary Payer Financial Class from Last Encounter"
            Case 2261
                sColDesc = "Primary Payer Policy Number from Last Encounter"
            Case 2262
                sColDesc = "Primary Payer Policy Number from Default Chart Guarantor"
            Case 2263
                sColDesc = "Primary Payer Financial Class from Default Chart Guarantor"
            Case 2283
                sColDesc = "Race"
            Case 2284
                sColDesc = "Ethnicity"
            Case 2285
                sColDesc = "Tribal Affiliation"
            Case 2286
                sColDesc = "Blood Quantum"
            Case 2287
                sColDesc = "Veteran Status"
            Case 2288
                sColDesc = "Consent To Treat Indicator"
            Case 2289
                sColDesc = "Community Code"
            Case 2293
                sColDesc = "Last Encounter Location"
            ' The referral block from 2294 to 2300 mirrors the authorization block from 557 to
            ' 563, with one label per alias. Neither block is derived from the other, so a wording
            ' change in one does not carry over to the other.
            Case 2294
                sColDesc = "Referral Code"
            Case 2295
                sColDesc = "Referral Code Description"
            Case 2296
                sColDesc = "Referral Rendering"
            Case 2297
                sColDesc = "Referral Start Date"
            Case 2298
                sColDesc = "Referral End Date"
            Case 2299
                sColDesc = "Referral From CPT4"
            Case 2300
                sColDesc = "Referral To CPT4"
            Case 2301
                sColDesc = "Tax Rate Description"
            Case 2302
                sColDesc = "Tax Rate Percentage"
            Case 2303
                sColDesc = "Apply Tax Rate to Self Pay Encounters"
            Case 2304
                sColDesc = "Include Payers Not Equal to Selected Payers"
            Case 2305
                sColDesc = "Include Service Items Not Equal to Selected Service Items"
            Case 2306
                sColDesc = "Tax Rate Mode - E = Encounter based, L = Line item"
            Case 2307
                sColDesc = "Tax Rate Hidden"
            Case 2339
                sColDesc = "Head of Household Name"
            ' These tax and next-appointment labels (2301 to 2391) are static. Alias 2306's text
            ' spells out the meaning of its column's letter values, and that text reaches
            ' ColumnDescription unchanged.
            Case 2389
                sColDesc = "Next Appt Date Greater Than Todays Date"
            Case 2390
                sColDesc = "Next Appt Event Greater Than Todays Date"
            Case 2391
                sColDesc = "Next Appt Begin Time Greater Than Todays Date"
            Case 2436
                sColDesc = "Percent of Poverty"
            Case 2437
                sColDesc = "Poverty Category"
            Case 2438
                sColDesc = "Patient Age in Years"
            Case 2460
                sColDesc = "Original Create Date"
            Case 2461
                sColDesc = "Original Created By"
            Case 2462
                sColDesc = "IHS Eligibility Status"
            Case 2463
                sColDesc = "Classification/Beneficiary"
            Case 2464
                sColDesc = "Descendancy"
            Case 2469
                sColDesc = "Consent To Treat Date"
            Case 2471
                sColDesc = "Patient Age in Years on the Date Of Service"
            Case 2473
                sColDesc = "Display in Scheduling"
            Case 2474
                sColDesc = "Facility Location"
            Case 2482
                sColDesc = "Historical Head of Household Family Size"
            Case 2483
                sColDesc = "Historical Head of Household Family Income"
            Case 2489
                sColDesc = "3rd Available Days"
            Case 2499
                sColDesc = "Real Time Line Item Amount (not affected by date filter)"
            Case 2500
                sColDesc = "Total Encounters Within Date Range"
            Case 2501
                sColDesc = "Total FQHC Encounters Within Date Range"
            Case 2503
                sColDesc = "Encounter Homeless Status"
            Case 2504
                sColDesc = "Primary Dental Provider Name"
            ' Electronic notification labels take six aliases: "Sent" dates 1st to 3rd at 2504+n,
            ' then "Read" dates at 2507+n. The 2nd read date is therefore 2509.
            Case 2505
                sColDesc = "1st Electronic Notification Sent Date"
            Case 2506
                sColDesc = "2nd Electronic Notification Sent Date"
            Case 2507
                sColDesc = "3rd Electronic Notification Sent Date"
            Case 2508
                sColDesc = "1st Electronic Notification Read Date"
            Case 2509
                sColDesc = "2nd Electronic Notification Read Date"
            Case 2510
                sColDesc = "3rd Electronic Notification Read Date"
            Case 2511
                sColDesc = "Report Type 2"
            Case 2512
                sColDesc = "Report Transcation Code 2"
            Case 2513
                sColDesc = "Control Number 2"
            Case 2514
                sColDesc = "Report Type 3"
            Case 2515
                sColDesc = "Report Transcation Code 3"
            Case 2516
                sColDesc = "Control Number 3"
            Case 2517
                sColDesc = "Report Type 4"
            Case 2518
                sColDesc = "Report Transcation Code 4"
            Case 2519
                sColDesc = "Control Number 4"
            Case 2520
                sColDesc = "Report Type 5"
            Case 2521
                sColDesc = "Report Transcation Code 5"
            Case 2522
                sColDesc = "Control Number 5"
            Case 2523
                sColDesc = "Report Type 6"
            Case 2524
                sColDesc = "Report Transcation Code 6"
            Case 2525
                sColDesc = "Control Number 6"
            Case 2526
                sColDesc = "Report Type 7"
            Case 2527
                sColDesc = "Report Transcation Code 7"
            Case 2528
                sColDesc = "Control Number 7"
            Case 2529
                sColDesc = "Report Type 8"
            Case 2530
                sColDesc = "Report Transcation Code 8"
            Case 2531
                sColDesc = "Control Number 8"
            Case 2532
                sColDesc = "Report Type 9"
            Case 2533
                sColDesc = "Report Transcation Code 9"
            Case 2534
                sColDesc = "Control Number 9"
            Case 2535
                sColDesc = "Report Type 10"
            Case 2536
                sColDesc = "Report Transcation Code 10"
            Case 2537
                sColDesc = "Control Number 10"
            Case 2538
                sColDesc = "Vision Code Category"
            Case 2539
                sColDesc = "Vision Code Category 2"
            Case 2540
                sColDesc = "Vision Code Category 3"
            Case 2541
                sColDesc = "Vision Condition Indicator Code"
            Case 2542
                sColDesc = "Vision Condition Indicator Code 2"
            Case 2543
                sColDesc = "Vision Condition Indicator Code 3"
            Case 2544
                sColDesc = "NonPar Provider Authorized to Send Electronic Claim"
            Case 2545
                sColDesc = "Hearing/Vision Prescription Date"
            Case 2555
                sColDesc = "Credit Card Transaction Response Number"
            Case 2556
                sColDesc = "Encounter Rate Charge Amount"
            Case 2557
                sColDesc = "Encounter Rate Adjustment Amount"
            Case 2558
                sColDesc = "Encounter Rate Net Adjustment Amount"
            Case 2563
                sColDesc = "Sliding Fee Discount Percentage"
            ' Alias 2565 is listed before 2564. Because clauses are tested by value, this order
            ' does not change the result for either number.
            Case 2565
                sColDesc = "Year"
            Case 2564
                sColDesc = "Encounter Sliding Fee Discount Percentage"
            Case 2566
                sColDesc = "Charge Level Date of Credit Balance"
            Case 2567
                sColDesc = "Authorizations for Last Encounter Primary Insurance"
            Case 2568
                sColDesc = "Authorizations for Default Chart Guarantor Primary Insurance"
            ' Enterprise Client Defined 11 to 14 continue the series from 181 to 190 at a new
            ' base, 2559+n. Alias 2574 right after them repeats the "Ethnicity" text of 2284.
            Case 2570
                sColDesc = "Enterprise Client Defined 11"
            Case 2571
                sColDesc = "Enterprise Client Defined 12"
            Case 2572
                sColDesc = "Enterprise Client Defined 13"
            Case 2573
                sColDesc = "Enterprise Client Defined 14"
            Case 2574
                sColDesc = "Ethnicity"
            Case 2575
                sColDesc = "Referral for Last Encounter Primary Insurance"
            Case 2576
                sColDesc = "Referral for Default Chart Guarantor Primary Insurance"
            Case 2577
                sColDesc = "Bundle Code"
            Case 2578
                sColDesc = "Original Auto Adjustment Amount"
            Case 2579
                sColDesc = "New Auto Adjustment Amount"
            Case 2580
                sColDesc = "Application Source"
            Case 2581
                sColDesc = "Encounter Rate Net Charge Amount"
            Case 2584
                sColDesc = "Primary Financial Class"
            Case 2591
                sColDesc = "Primary Encounter Rate Service Item"
            Case 2592
                sColDesc = "Primary Encounter Rate Amount"
            Case 2593
                sColDesc = "Secondary Encounter Rate Service Item"
            Case 2594
                sColDesc = "Secondary Encounter Rate Amount"
            Case 2595
                sColDesc = "Tertiary Encounter Rate Service Item"
            Case 2596
                sColDesc = "Tertiary Encounter Rate Amt"
            Case 2597
                sColDesc = "Cell Phone"
            Case 2598
                sColDesc = "Mothers Maiden Name"
            Case 2618
                sColDesc = "Last Kept Appointment Date"
            Case 2600
                sColDesc = "Refused To Report Income"
            Case 2601
                sColDesc = "Encounter Complaint"
            Case 2602
                sColDesc = "Encounter Description"
            ' Aliases 2569 and 2599 appear after 2618 and 2600. Like every other clause, they are
            ' matched purely by value.
            Case 2569
                sColDesc = "Encounter Statement Counter"
            Case 2599
                sColDesc = "Account Statement Counter"
            Case 2603
                sColDesc = "Server Name"
            Case 2604
                sColDesc = "Package Name"
            Case 2605
                sColDesc = "Package Run Date"
            Case 2606
                sColDesc = "Package Scheduled Date"
            Case 2607
                sColDesc = "Package Run Duration"
            Case 2608
                sColDesc = "Package Result"
            Case 2609
                sColDesc = "Job Number"
            Case 2610
                sColDesc = "Job Name"
            Case 2611
                sColDesc = "Job Type Code"
            Case 2612
                sColDesc = "Job Type"
            Case 2613
                sColDesc = "Job Run Duration"
            Case 2614
                sColDesc = "Job Result"
            Case 2615
                sColDesc = "Exit Code"
            Case 2616
                sColDesc = "Exit Description"
            Case 2626
                sColDesc = "Patient Age in Months"
            Case 2627
                sColDesc = "Patient Age in Months on the Date Of Service"
            Case 2637
                sColDesc = "Contracted Payer Indicator"
            Case 2638
                sColDesc = "Secondary Contracted Payer Indicator"
            Case 2639
                sColDesc = "Tertiary Contracted Payer Indicator"
            Case 2667
                sColDesc = "Transaction Notes"
            Case 2682
                sColDesc = "Credentialing Type"
            Case 2683
                sColDesc = "Credentialing Effective Date"
            Case 2684
                sColDesc = "Credentialing Expiration Date"
            Case 2685
                sColDesc = "Credentialing Number"
            Case 2680
                sColDesc = "Modify Age"
            Case 2681
                sColDesc = "Create Age"
            Case 2704
                sColDesc = "Contracted Payer Indicator From Last Encounter"
            Case 2705
                sColDesc = "Contracted Payer Indicator From Default Chart Guarantor"
            Case 2727
                sColDesc = "User Defined Pricing 1"
            Case 2728
                sColDesc = "User Defined Pricing 2"
            Case 2729
                sColDesc = "Rx Indicator"
            Case 2706
                sColDesc = "Approval Amount"
            ' Approval levels 1 to 5 use four consecutive aliases from 2707: user description,
            ' user id, status and queue. Field k (0 to 3) of level n is 2707 + 4·(n−1) + k. The
            ' dates are kept separately at 2729+n and the ages at 2734+n. For example, level 4's
            ' queue is 2722 and level 3's date is 2732.
            Case 2707
                sColDesc = "Approval1 User Description"
            Case 2708
                sColDesc = "Approval1 UserId"
            Case 2709
                sColDesc = "Approval1 Status Description"
            Case 2710
                sColDesc = "Approval1 Queue"
            Case 2730
                sColDesc = "Approval1 Date"
            Case 2711
                sColDesc = "Approval2 User Description"
            Case 2712
                sColDesc = "Approval2 UserId"
            Case 2713
                sColDesc = "Approval2 Status Description"
            Case 2714
                sColDesc = "Approval2 Queue"
            Case 2731
                sColDesc = "Approval2 Date"
            Case 2715
                sColDesc = "Approval3 User Description"
            Case 2716
                sColDesc = "Approval3 UserId"
            Case 2717
                sColDesc = "Approval3 Status Description"
            Case 2718
                sColDesc = "Approval3 Queue"
            Case 2732
                sColDesc = "Approval3 Date"
            Case 2719
                sColDesc = "Approval4 User Description"
            Case 2720
                sColDesc = "Approval4 UserId"
            Case 2721
                sColDesc = "Approval4 Status Description"
            Case 2722
                sColDesc = "Approval4 Queue"
            Case 2733
                sColDesc = "Approval4 Date"
            Case 2723
                sColDesc = "Approval5 User Description"
            Case 2724
                sColDesc = "Approval5 UserId"
            Case 2725
                sColDesc = "Approval5 Status Description"
            Case 2726
                sColDesc = "Approval5 Queue"
            Case 2734
                sColDesc = "Approval5 Date"
            Case 2735
                sColDesc = "Approval1 Age"
            Case 2736
                sColDesc = "Approval2 Age"
            Case 2737
                sColDesc = "Approval3 Age"
            Case 2738
                sColDesc = "Approval4 Age"
            Case 2739
                sColDesc = "Approval5 Age"
            ' "Current Approval Age" at 2740 follows the five per-level ages, 2735 to 2739,
            ' directly. "Posted By" at 2742 repeats the text of alias 1846.
            Case 2740
                sColDesc = "Current Approval Age"
            Case 2741
                sColDesc = "Post Indicator"
            Case 2742
                sColDesc = "Posted By"
            Case 2743
                sColDesc = "Encounter Location"
            Case 2744
                sColDesc = "Credentialing Notes"
            Case 2745
                sColDesc = "Refund Address Line1"
            Case 2746
                sColDesc = "Refund Address Line2"
            Case 2747
                sColDesc = "Refund City"
            Case 2748
                sColDesc = "Refund State"
            Case 2749
                sColDesc = "Refund Zip"
            Case 2750
                sColDesc = "Refund County"
            Case 2751
                sColDesc = "Claim/Resubmission #"
            ' Alias 2757 gives the same "Credentialing Type" text as 2682. Both clauses must be
            ' kept in step by hand if that wording changes.
            Case 2757
                sColDesc = "Credentialing Type"
            Case 2758
                sColDesc = "Encounter Date"
            Case 2759
                sColDesc = "Rental Serial Number"
            Case 2760
                sColDesc = "Rental Type"
            Case 2761
                sColDesc = "Rental From Date"
            Case 2762
                sColDesc = "Rental To Date"
            Case 2763
                sColDesc = "Next Bill Date"
            Case 2764
                sColDesc = "Equipment Return Date"
            Case 2765
                sColDesc = "Encounters Used"
            Case 2766
                sColDesc = "Encounters Pending"
            Case 2767
                sColDesc = "Encounters Left"
            Case 2768
                sColDesc = "Number Encounters"
            Case 2769
                sColDesc = "Rental Notes"
            Case 2770
                sColDesc = "Rendering Name"
            Case 2771
                sColDesc = "SIM Description"
            Case 2772
                sColDesc = "Encounter Status"
            Case 2773
                sColDesc = "SIM"
            Case 2774
                sColDesc = "CPT"
            ' Alias 2642 appears among the 2770s, and its literal, like 2776's, ends with a space.
            ' That space reaches ColumnDescription as written.
            Case 2642
                sColDesc = "Pricing Region Library Description "
            Case 2776
                sColDesc = "Service Item Library Description "
            Case 2782
                sColDesc = "User Defined Facility Price 1"
            Case 2783
                sColDesc = "User Defined Facility Price 2"
            Case 2784
                sColDesc = "Unassigned Benefits"
            Case 2785
                sColDesc = "Unassigned Benefits Facility"
            Case 2786
                sColDesc = "Time To Perform"
            Case 2787
                sColDesc = "RVU Total Adj"
            Case 2788
                sColDesc = "User Defined Facility Description 1"
            Case 2789
                sColDesc = "User Defined Facility Description 2"
            Case 2802
                sColDesc = "SIM Pricing Template Description"
            Case 2803
                sColDesc = "Resubmission Reference Number"
            Case 2804
                sColDesc = "Trans Code Description"
            Case 2805
                sColDesc = "Form Number"
            Case 2806
                sColDesc = "Form Name"
            Case 2807
                sColDesc = "Question Number"
            Case 2808
                sColDesc = "Question "
            Case 2809
                sColDesc = "Answer Type"
            Case 2810
                sColDesc = "Answer"
            Case 2811
                sColDesc = "Approval Profile Name"
            ' The secondary and tertiary payer labels from 2813 to 2816 pair "from Last Encounter"
            ' with "from Default Chart Guarantor" for each payer. The primary-payer equivalents
            ' are at 486 and 487.
            Case 2813
                sColDesc = "Secondary Payer Name from Last Encounter"
            Case 2814
                sColDesc = "Tertiary Payer Name from Last Encounter"
            Case 2815
                sColDesc = "Secondary Payer Name from Default Chart Guarantor"
            Case 2816
                sColDesc = "Tertiary Payer Name from Default Chart Guarantor"
            Case 2818
                sColDesc = "From CPT4 "
            Case 2819
                sColDesc = "To CPT4 "
            Case 2820
                sColDesc = "NDC Description "
            ' The first diagnosis slot's type, sub-groupings and category sit together at 2823 to
            ' 2826. Slots 2 to 4 are spread out: types at 2925+n, Sub1 at 2928+n, Sub2 at 2931+n
            ' and categories at 2942+n. Slot 4's category is therefore 2946.
            Case 2823
                sColDesc = "Diagnosis Type 1"
            Case 2824
                sColDesc = "Diagnosis Sub1 Grouping 1"
            Case 2825
                sColDesc = "Diagnosis Sub2 Grouping 1"
            Case 2826
                sColDesc = "Diagnosis Category 1"
            Case 2833
                sColDesc = "Message Description"
            Case 2834
                sColDesc = "Severity Description"
            Case 2835
                sColDesc = "Bad Debt Indicator"
            Case 2836
                sColDesc = "Inprogress Indicator"
            Case 2837
                sColDesc = "Payment Entry Indicator"
            Case 2838
                sColDesc = "Contracted Payers Indicator"
            Case 2839
                sColDesc = "NonContracted Payers Indicator"
            Case 2950
                sColDesc = "Refund Name"
            ' Approval levels 6 to 10 take six consecutive aliases each, from 2951: user
            ' description, user id, status, queue, date and age. Field k of level n is 2951 +
            ' 6·(n−6) + k. Level 7's date (k=4) is 2961, matching the clause below.
            Case 2951
                sColDesc = "Approval6 User Description"
            Case 2952
                sColDesc = "Approval6 UserId"
            Case 2953
                sColDesc = "Approval6 Status Description"
            Case 2954
                sColDesc = "Approval6 Queue"
            Case 2955
                sColDesc = "Approval6 Date"
            Case 2956
                sColDesc = "Approval6 Age"
            Case 2957
                sColDesc = "Approval7 User Description"
            Case 2958
                sColDesc = "Approval7 UserId"
            Case 2959
                sColDesc = "Approval7 Status Description"
            Case 2960
                sColDesc = "Approval7 Queue"
            Case 2961
                sColDesc = "Approval7 Date"
            Case 2962
                sColDesc = "Approval7 Age"
            Case 2963
                sColDesc = "Approval8 User Description"
            Case 2964
                sColDesc = "Approval8 UserId"
            Case 2965
                sColDesc = "Approval8 Status Description"
            Case 2966
                sColDesc = "Approval8 Queue"
            Case 2967
                sColDesc = "Approval8 Date"
            Case 2968
                sColDesc = "Approval8 Age"
            Case 2969
                sColDesc = "Approval9 User Description"
            Case 2970
                sColDesc = "Approval9 UserId"
            Case 2971
                sColDesc = "Approval9 Status Description"
            Case 2972
                sColDesc = "Approval9 Queue"
            Case 2973
                sColDesc = "Approval9 Date"
            Case 2974
                sColDesc = "Approval9 Age"
            Case 2975
                sColDesc = "Approval10 User Description"
            Case 2976
                sColDesc = "Approval10 UserId"
            Case 2977
                sColDesc = "Approval10 Status Description"
            Case 2978
                sColDesc = "Approval10 Queue"
            Case 2979
                sColDesc = "Approval10 Date"
            Case 2980
                sColDesc = "Approval10 Age"
            Case 2981
                sColDesc = "Active Approver Name"
            ' Vendor Matching UD7 to UD10 (2982 to 2985) come before UD1 to UD6, which are at
            ' 2990+n further down (2991 to 2996). Both halves have to be checked when changing
            ' this series.
            Case 2982
                sColDesc = "Vendor Matching UD7"
            Case 2983
                sColDesc = "Vendor Matching UD8"
            Case 2984
                sColDesc = "Vendor Matching UD9"
            Case 2985
                sColDesc = "Vendor Matching UD10"
            Case 2989
                sColDesc = "Charges-Adjustments-Payments+Refunds Amt"
            Case 2990
                sColDesc = "Charges-Adjustments Amount"
            ' Aliases 2924 to 2926 follow 2990 in the listing. Their placement does not affect
            ' matching.
            Case 2924
                sColDesc = "Maximum Amount"
            Case 2925
                sColDesc = "Amount Left"
            Case 2926
                sColDesc = "Date Appliance Placed"
            Case 2841
                sColDesc = "Populate Pregnancy Indicator on 837P"
            Case 2842
                sColDesc = "Populate 2330B REF with Primary Carrier/TPL Code"
            Case 2844
                sColDesc = "Pregnancy Indicator"
            Case 2939
                sColDesc = "Task Subgrouping 1"
            Case 2940
                sColDesc = "Task Subgrouping 2"
            Case 2927
                sColDesc = "Diagnosis Type 2"
            Case 2928
                sColDesc = "Diagnosis Type 3"
            Case 2929
                sColDesc = "Diagnosis Type 4"
            Case 2930
                sColDesc = "Diagnosis Sub1 Grouping 2"
            Case 2931
                sColDesc = "Diagnosis Sub1 Grouping 3"
            Case 2932
                sColDesc = "Diagnosis Sub1 Grouping 4"
            Case 2933
                sColDesc = "Diagnosis Sub2 Grouping 2"
            Case 2934
                sColDesc = "Diagnosis Sub2 Grouping 3"
            Case 2935
                sColDesc = "Diagnosis Sub2 Grouping 4"
            Case 2944
                sColDesc = "Diagnosis Category 2"
            Case 2945
                sColDesc = "Diagnosis Category 3"
            Case 2946
                sColDesc = "Diagnosis Category 4"
            Case 2936
                sColDesc = "Month"
            ' The literals from here to 2987 are long sentences, and they are stored whole. No
            ' length limit is applied in this routine.
            Case 2890
                sColDesc = "Disable Provider Claim Break - setting for provider on claim"
            Case 2937
                sColDesc = "Disable Location Claim Break use Encounter Location for Claim Service Location"
            Case 2941
                sColDesc = "Populate Property and Casualty 2010BA/2010CA"
            Case 2986
                sColDesc = "Prevent COB Claims from being created until all line items have payments posted from previous payer"
            Case 2987
                sColDesc = "Populate 2320 AMT*A8 with Non Covered"
            Case 2991
                sColDesc = "Vendor Matching UD1"
            Case 2992
                sColDesc = "Vendor Matching UD2"
            Case 2993
                sColDesc = "Vendor Matching UD3"
            Case 2994
                sColDesc = "Vendor Matching UD4"
            Case 2995
                sColDesc = "Vendor Matching UD5"
            Case 2996
                sColDesc = "Vendor Matching UD6"
            ' The alternate-mapping labels from 2999 to 3006 are the last of the diagnosis-related
            ' group in this part of the table. They are distinct from the per-slot diagnosis
            ' labels listed earlier.
            Case 2999
                sColDesc = "Alternate Mapping Diagnosis 1"
            Case 3000
                sColDesc = "Alternate Mapping Diagnosis 2"
            Case 3001
                sColDesc = "Alternate Mapping Diagnosis 3"
            Case 3002
                sColDesc = "Diagnosis Subgrouping 1"
            Case 3003
                sColDesc = "Diagnosis Subgrouping 2"
            Case 3004
                sColDesc = "Diagnosis Type"
            Case 3005
                sColDesc = "Alternate Mapping Eff Date"
            Case 3006
                sColDesc = "Alternate Mapping Exp Date"
            Case 3022
                sColDesc = "SIM Configuration Library Name"
            Case 3023
                sColDesc = "BBP indicator"
            Case 3024
                sColDesc = "Service Item Library Name"
            ' The anesthesia unit labels (3059 to 3062) and the later "Total Anes Units" at 3290
            ' are different aliases with different wording. A column keyed by one does not pick up
            ' the other's text.
            Case 3059
                sColDesc = "Anesthesia Base Units"
            Case 3060
                sColDesc = "Anesthesia Modifier Units"
            Case 3061
                sColDesc = "Anesthesia Time Base Units"
            Case 3062
                sColDesc = "Total Anesthesia Units"
            Case 3084
                sColDesc = "Charge MD Anesthesia"
            Case 3085
                sColDesc = "Encounter MD Anesthesia"
            Case 3012
                sColDesc = "Surgical CPT4"
            Case 3013
                sColDesc = "Surgical CPT4 Description"
            Case 3086
                sColDesc = "SIM Override Unit Price"
            Case 3087
                sColDesc = "Insert condition code for age in charges"
            Case 3088
                sColDesc = "Default Unit Price"
            Case 3089
                sColDesc = "Disable rendering claim break"
            Case 3090
                sColDesc = "Mins.Per Unit by Speciality - MDA"
            Case 3091
                sColDesc = "Mins.Per Unit by Speciality - CRNA"
            Case 3092
                sColDesc = "Mins.Per Unit by Speciality - AnesAssistant"
            Case 3093
                sColDesc = "Anesthesia Rounding Method"
            Case 3103
                sColDesc = "Enable Crosswalk in Charge Entry"
            Case 3104
                sColDesc = "Require Surgical Code at Charge Entry"
            Case 3105
                sColDesc = "Crosswalk Order"
            Case 3142
                sColDesc = "Send Mappings on Claims"
            Case 3143
                sColDesc = "Add on Codes - Split Bill Claims"
            ' Insurance and eligibility link indicators alternate for primary, secondary and
            ' tertiary from 3145 to 3150. Each payer level takes two consecutive aliases.
            Case 3145
                sColDesc = "Primary Insurance Financial tab linked Encounter Indicator"
            Case 3146
                sColDesc = "Primary Elig & Benefits tab linked Encounter Indicator"
            Case 3147
                sColDesc = "Secondary Insurance Financial tab linked Encounter Indicator"
            Case 3148
                sColDesc = "Secondary Elig & Benefits tab linked Encounter Indicator"
            Case 3149
                sColDesc = "Tertiary Insurance Financial tab linked Encounter Indicator"
            Case 3150
                sColDesc = "Tertiary Elig & Benefits tab linked Encounter Indicator"
            Case 3151
                sColDesc = "Line Item Authorization"
            Case 3152
                sColDesc = "Line Item Referral"
            Case 3163
                sColDesc = "Anes.Lib Config ID"
            Case 3164
                sColDesc = "Anesthesia Library Configuration Description"
            Case 3165
                sColDesc = "Anesthesia Flat Rate Indicator"
            Case 3168
                sColDesc = "Specificity Indicator"
            Case 3169
                sColDesc = "Submission Status"
            Case 3170
                sColDesc = "Encounter/Charge Status Description"
            ' From here the clauses fall back to low numbers (450, 221, 455 …) after the
            ' three-thousands. This confirms that the block is not sorted and must be searched in
            ' full before a new alias is added.
            Case 450
                sColDesc = "Prior Last Name"
            Case 221
                sColDesc = "Guarantor's Relation To Patient"
            Case 455
                sColDesc = "Contact Preference"
            Case 456
                sColDesc = "Home Phone Position"
            Case 457
                sColDesc = "Home Phone Comment"
            Case 458
                sColDesc = "Day Phone Position"
            Case 459
                sColDesc = "Day Phone Comment"
            Case 460
                sColDesc = "Alternate Phone"
            Case 461
                sColDesc = "Alternate Phone Position"
            Case 462
                sColDesc = "Alternate Phone Comment"
            Case 463
                sColDesc = "Secondary Home Phone"
            Case 464
                sColDesc = "Secondary Home Phone Position"
            Case 465
                sColDesc = "Secondary Home Phone Comment"
            Case 466
                sColDesc = "Email Address Position"
            Case 467
                sColDesc = "Email Address Comment"
            Case 807
                sColDesc = "Smoker Indicator"
            Case 804
                sColDesc = "Veteran Indicator"
            Case 641
                sColDesc = "Employer"
            Case 1033
                sColDesc = "Default Rendering Provider"
            Case 1034
                sColDesc = "Default Referring Provider"
            Case 1035
                sColDesc = "Co-Managed Provider"
            ' Alias 32 sits among the 1030s. The literals for 808 ("Race") and 2283 are identical,
            ' so those columns cannot be distinguished by their description.
            Case 32
                sColDesc = "Last Letter Print Date"
            Case 1039
                sColDesc = "Privacy Notice Issued Date"
            Case 1040
                sColDesc = "Privacy Notice Received Date"
            Case 1041
                sColDesc = "Privacy Notes"
            Case 1042
                sColDesc = "Privacy Reason"
            Case 808
                sColDesc = "Race"
            Case 809
                sColDesc = "Preferred Language"
            Case 810
                sColDesc = "Religion"
            Case 811
                sColDesc = "Church"
            Case 739
                sColDesc = "External ID"
            ' The patient address labels from 3171 to 3178 are separate from the insured-address
            ' labels at 813 to 815. Each column gets only the text of its own alias.
            Case 3171
                sColDesc = "Patient Address 1"
            Case 3172
                sColDesc = "Patient Address 2"
            Case 3173
                sColDesc = "Patient City"
            Case 3174
                sColDesc = "Patient State"
            Case 3175
                sColDesc = "Patient Zip Code"
            Case 3176
                sColDesc = "Patient Country"
            Case 3177
                sColDesc = "Last Encounter Number"
            Case 3178
                sColDesc = "Last Encounter Date"
            Case 1704
                sColDesc = "Patient Provider Preference Name"
            Case 1705
                sColDesc = "Patient Provider Name"
            Case 1707
                sColDesc = "Patient Provider Effective Date"
            Case 1708
                sColDesc = "Patient Provider Expiration Date"
            Case 1709
                sColDesc = "Patient Provider Expiration Reason"
            Case 3179
                sColDesc = "Patient Provider Specialty"
            Case 1825
                sColDesc = "Alert Subject"
            Case 3180
                sColDesc = "Alert Description"
            Case 3181
                sColDesc = "Alert Expiration Date"
            Case 492
                sColDesc = "Delete Indicator"
            Case 802
                sColDesc = "Patient Marital Status"
            Case 805
                sColDesc = "Patient Student Status (Abbreviated)"
            Case 806
                sColDesc = "Patient Student Status Description"
            Case 424
                sColDesc = "COB Indicator"
            ' Alias 153 repeats the "Financial Class" text of 1449, and 984 later repeats the
            ' "Media Type Description" text of 3195. Duplicated texts have to be edited in every
            ' clause that carries them.
            Case 153
                sColDesc = "Financial Class"
            Case 644
                sColDesc = "Claim Type"
            Case 813
                sColDesc = "Insured Address"
            Case 814
                sColDesc = "Insured City/State/Zip"
            Case 815
                sColDesc = "Insured Policy Number"
            Case 666
                sColDesc = "Media Type (Abbreviated)"
            Case 817
                sColDesc = "Request Status (Abbreviated)"
            Case 818
                sColDesc = "Request Status Description"
            Case 819
                sColDesc = "Claim Condition (Abbreviated)"
            Case 820
                sColDesc = "Claim Condition Description"
            Case 595
                sColDesc = "Process Date"
            Case 821
                sColDesc = "Claim Status Category Description"
            Case 822
                sColDesc = "Claim Status Code Description"
            Case 3182
                sColDesc = "Service Location"
            Case 3183
                sColDesc = "Service Location State"
            Case 3184
                sColDesc = "Claim ID Number"
            Case 3185
                sColDesc = "Patient Address"
            Case 3186
                sColDesc = "Patient City/State/Zip"
            Case 3187
                sColDesc = "Patient Home Phone"
            Case 3188
                sColDesc = "Patient Day Phone"
            Case 3189
                sColDesc = "Patient Birth Date"
            Case 3190
                sColDesc = "Patient Email"
            Case 3191
                sColDesc = "Patient Marital Status Description"
            Case 3192
                sColDesc = "Patient Veteran Indicator"
            Case 3193
                sColDesc = "Patient Smoker Indicator"
            Case 3194
                sColDesc = "Patient Expired Date"
            Case 3195
                sColDesc = "Media Type Description"
            Case 3196
                sColDesc = "Claim Form"
            Case 3197
                sColDesc = "Payer Name"
            Case 3230
                sColDesc = "Contract Transaction Code"
            Case 3231
                sColDesc = "Contract Transaction Description"
            Case 3232
                sColDesc = "Contract Allowed Unit Price"
            Case 3233
                sColDesc = "Contract Allowed Extended Price"
            Case 3234
                sColDesc = "Contract Adjustment Amount"
            Case 3237
                sColDesc = "SIM Exempt from Contract Adjustments"
            Case 3249
                sColDesc = "Patient selected Notification Preferences"
            Case 3053
                sColDesc = "Provider specialty mapping for Medical Director"
            Case 3054
                sColDesc = "Provider specialty mapping for CRNA"
            Case 3058
                sColDesc = "Provider specialty Assistant for CRNA"
            Case 3251
                sColDesc = "Default Concurrency Audit Report"
            Case 3269
                sColDesc = "Amount in Patient Responsibility"
            Case 3270
                sColDesc = "Zero Payment Reason Codes"
            Case 3271
                sColDesc = "Surgical Procedure"
            Case 3272
                sColDesc = "Surgical Procedure Description"
            Case 3235
                sColDesc = "Anes Expected Reimburse Amt"
            Case 3236
                sColDesc = "Anesthesia Difference Pay Amt "
            Case 505
                sColDesc = "Actl Payment from Third Party"
            Case 90
                sColDesc = "Override Process Date"
            Case 111
                sColDesc = "Reason/Remark Codes"
            Case 500
                sColDesc = "Payment Posted"
            Case 1706
                sColDesc = "Provider Speciality"
            Case 23
                sColDesc = "Bad Debt Amount"
            Case 24
                sColDesc = "Self Less Bad Debt Amount"
            Case 582
                sColDesc = "Certification Type"
            Case 583
                sColDesc = "Related Causes"
            Case 584
                sColDesc = "Release Of Information"
            Case 585
                sColDesc = "Quantity Qualifier"
            Case 586
                sColDesc = "Note"
            Case 588
                sColDesc = "Number Of Encounters"
            Case 589
                sColDesc = "Accident Date"
            Case 3198
                sColDesc = "Relationship To Insured"
            Case 3222
                sColDesc = "CAS Reason Cd"
            Case 3224
                sColDesc = "Secondary Payer CAS Reason Code"
            Case 3225
                sColDesc = "Tertiary Payer CAS Reason Code"
            Case 3255
                sColDesc = "Default Concurrency Audit Report"
            Case 3281
                sColDesc = "Send Prior Payer ICN on COB Claims"
            Case 3282
                sColDesc = "Send ICN on Resubmission"
            Case 3283
                sColDesc = "Previous Unit Price"
            Case 3284
                sColDesc = "Cell Phone Comment"
            Case 3285
                sColDesc = "Cell Phone Position"
            Case 3290
                sColDesc = "Total Anes Units"
            Case 3291
                sColDesc = "Patient Payment on Charge"
            Case 3292
                sColDesc = "Patient Responsibility Amount"
            Case 3287
                sColDesc = "National Drug Code"
            Case 3288
                sColDesc = "National Drug Units"
            Case 3289
                sColDesc = "NDC Basis of Measure"
            Case 3215
                sColDesc = "Apply Co-Pay Indicator"
            Case 3216
                sColDesc = "Apply Co-Pay %"
            Case 3217
                sColDesc = "Apply Co-Pay Amount"
            Case 3218
                sColDesc = "Apply Co-Pay Indicator - Facility"
            Case 3219
                sColDesc = "Apply Co-Pay - Facility %"
            Case 3220
                sColDesc = "Apply Co-Pay - Facility Amount"
            ' The concurrency audit labels run through here. Modifier 1 to 3 at 3132 to 3134 are
            ' joined by Modifier 4 at 3027, and the previous modifiers are at 3096 to 3099.
            ' Aliases 120 to 123 produce the same "Modifier n" texts.
            Case 3107
                sColDesc = "Charge MDA"
            Case 3106
                sColDesc = "Encounter Number"
            Case 3109
                sColDesc = "Patient Name"
            Case 3110
                sColDesc = "Service Item"
            Case 3111
                sColDesc = "Payer Name"
            Case 3127
                sColDesc = "Begin Date"
            Case 3128
                sColDesc = "End Date"
            Case 3112
                sColDesc = "Start Time"
            Case 3113
                sColDesc = "Stop Time"
            Case 3056
                sColDesc = "Charge Status"
            Case 3130
                sColDesc = "Audit Pass Indicator"
            Case 3131
                sColDesc = "Audit Status Message"
            Case 3029
                sColDesc = "Amount"
            Case 3094
                sColDesc = "Previous Amount"
            Case 3028
                sColDesc = "Units"
            Case 3095
                sColDesc = "Previous Units"
            Case 3132
                sColDesc = "Modifier 1"
            Case 3133
                sColDesc = "Modifier 2"
            Case 3134
                sColDesc = "Modifier 3"
            Case 3027
                sColDesc = "Modifier 4"
            Case 3096
                sColDesc = "Previous Modifer 1"
            Case 3097
                sColDesc = "Previous Modifer 2"
            Case 3098
                sColDesc = "Previous Modifer 3"
            Case 3099
                sColDesc = "Previous Modifer 4"
            Case 3114
                sColDesc = "# Concurrent Supervised Procedures For Supervisor"
            Case 3129
                sColDesc = "Concurrent Supervision Times"
            Case 3115
                sColDesc = "# Concurrent Rendering Procedures For Supervising"
            Case 3116
                sColDesc = "# Concurrent Supervised Procedures For Rendering"
            Case 3117
                sColDesc = "# Concurrenet Rendered Procedures For Rendering"
            ' "Base Units" at 3304 and "Base Unit" at 191 are separate clauses with different
            ' wording. They are matched only by their own numbers.
            Case 3304
                sColDesc = "Base Units"
            Case 3100
                sColDesc = "Previous Base Units"
            Case 3101
                sColDesc = "Previous Modifier Units"
            Case 3102
                sColDesc = "Previous Time Based Units"
            Case 3069
                sColDesc = "Anesthesia Minutes Per Unit"
            Case 2318
                sColDesc = "Anesthesia Rounding Description"
            Case 3214
                sColDesc = "Charge Batch Information"
            Case 3166
                sColDesc = "Medical Direction Override"
            Case 3167
                sColDesc = "System Generated Medical Direction"
            Case 2275
                sColDesc = "Provider Payer ID"
            Case 2276
                sColDesc = "Provider NPI"
            Case 2200
                sColDesc = "Number Of Encounters Pending"
            Case 3305
                sColDesc = "Location"
            Case 3306
                sColDesc = "City State Zip"
            Case 3307
                sColDesc = "Country"
            Case 3308
                sColDesc = "Home Phone"
            Case 1193
                sColDesc = "Patient Create Date"
            Case 2255
                sColDesc = "Case Number"
            Case 2257
                sColDesc = "Case Status"
            Case 2256
                sColDesc = "Case Description"
            ' The case-related labels from 2244 to 2257 and 3309 to 3318 are interleaved with 166,
            ' 629 and 173. "Group Name" at 629 repeats the text of alias 227.
            Case 166
                sColDesc = "Onset Date"
            Case 629
                sColDesc = "Group Name"
            Case 2244
                sColDesc = "Disability Date From"
            Case 2245
                sColDesc = "Disability Date To"
            Case 2246
                sColDesc = "Return To Work Date"
            Case 2247
                sColDesc = "Light Work Date From"
            Case 2248
                sColDesc = "Light Work Date To"
            Case 2249
                sColDesc = "Surgery Date"
            Case 2250
                sColDesc = "Litigation Date"
            Case 2251
                sColDesc = "MRI Date"
            Case 2252
                sColDesc = "Physical Therapy Protocol"
            Case 2253
                sColDesc = "Release Of Information Notes"
            Case 2254
                sColDesc = "Accident Description"
            Case 173
                sColDesc = "Occurrence Code"
            Case 3309
                sColDesc = "Case Referring Provider"
            Case 3310
                sColDesc = "Case Referring Provider Address 1"
            Case 3311
                sColDesc = "Case Referring Provider Address 2"
            Case 3312
                sColDesc = "Case Referring Provider City"
            Case 3313
                sColDesc = "Case Referring Provider State"
            Case 3314
                sColDesc = "Case Referring Provider Zip"
            Case 3315
                sColDesc = "Case Effective Date"
            Case 3316
                sColDesc = "Case Expiration Date"
            Case 3317
                sColDesc = "Occurrence State"
            Case 3318
                sColDesc = "Case Balance"
            Case 607
                sColDesc = "Insured's Relation To Patient"
            Case 608
                sColDesc = "Encounter COB"
            Case 611
                sColDesc = "Person City/State/Zip"
            Case 612
                sColDesc = "Person Country"
            Case 613
                sColDesc = "Person County"
            Case 3319
                sColDesc = "Contact Fax"
            Case 3320
                sColDesc = "Insurance Active Indicator"
            Case 3321
                sColDesc = "Insurance Available Indicator"
            Case 3322
                sColDesc = "Insurance Copay Amount"
            ' The insurance and payer detail labels from 620 to 700 are interleaved with 3320 to
            ' 3331. Each clause is independent, so deleting one affects only the alias it names.
            Case 620
                sColDesc = "Copay Type"
            Case 621
                sColDesc = "Front Of Card Scanned Indicator"
            Case 622
                sColDesc = "Back Of Card Scanned Indicator"
            Case 624
                sColDesc = "Policy Effective Date"
            Case 625
                sColDesc = "Policy Expiration Date"
            Case 626
                sColDesc = "Notification Indicator"
            Case 627
                sColDesc = "Verification Indicator"
            Case 628
                sColDesc = "Authorization Required Indicator"
            Case 3323
                sColDesc = "Insurance Policy Number"
            Case 3324
                sColDesc = "Insurance Group Name"
            Case 631
                sColDesc = "Medicare Secondary Payer Reason"
            Case 632
                sColDesc = "Medi Gap ID Number"
            Case 633
                sColDesc = "Sig Events Source"
            Case 634
                sColDesc = "Original Payer Number"
            Case 635
                sColDesc = "Medical Coverage Indicator"
            Case 636
                sColDesc = "Dental Coverage Indicator"
            Case 637
                sColDesc = "Prescription Coverage Indicator"
            Case 638
                sColDesc = "Vision Coverage Indicator"
            Case 639
                sColDesc = "Workman’s Compensation Indicator"
            Case 640
                sColDesc = "Default Coordination Of Benefits"
            Case 642
                sColDesc = "Default Payer Date"
            Case 643
                sColDesc = "County Code"
            Case 645
                sColDesc = "Insurance Type"
            Case 646
                sColDesc = "Blue Cross Blue Shield Plan Code"
            Case 647
                sColDesc = "Kenpak Indicator"
            Case 3325
                sColDesc = "Note Indicator"
            Case 648
                sColDesc = "NEIC/Payer Number"
            Case 652
                sColDesc = "Payer Country"
            Case 653
                sColDesc = "Payer County"
            Case 654
                sColDesc = "Payer Email Address"
            Case 655
                sColDesc = "National Plan ID Number"
            Case 656
                sColDesc = "MediPass Indicator"
            Case 657
                sColDesc = "No Edit Indicator"
            Case 658
                sColDesc = "ERA Crossover Flag indicator"
            Case 659
                sColDesc = "Display Override Policy Number Indicator"
            Case 660
                sColDesc = "Default Payment Transaction Description"
            Case 661
                sColDesc = "Default Adjustment Transaction Description"
            Case 662
                sColDesc = "Submitter Profile Library Indicator"
            Case 663
                sColDesc = "UB92 Submitter Profile"
            Case 3326
                sColDesc = "Transaction ID"
            Case 3327
                sColDesc = "UB92 Transaction ID"
            ' Alias 984 gives the same text as 3195. These two columns will therefore carry
            ' identical descriptions.
            Case 984
                sColDesc = "Media Type Description"
            Case 3328
                sColDesc = "Secondary Media Type"
            Case 668
                sColDesc = "Tertiary Media Type"
            Case 3329
                sColDesc = "Managed Care Contract Indicator"
            Case 3330
                sColDesc = "UB92 Field 52"
            Case 672
                sColDesc = "User Defined Fields 1-10"
            Case 673
                sColDesc = "Pro-rate Indicator"
            Case 675
                sColDesc = "Form Template Description"
            Case 676
                sColDesc = "Claim Edit Library Description"
            Case 677
                sColDesc = "Note Template Indicator"
            Case 678
                sColDesc = "Note Template Description"
            Case 679
                sColDesc = "Encounter Co-Pay Required Indicator"
            Case 680
                sColDesc = "Transaction Descriptions For Transaction Codes 1"
            Case 681
                sColDesc = "Transaction Descriptions For Transaction Codes 2"
            Case 682
                sColDesc = "Transaction Descriptions For Transaction Codes 3"
            Case 683
                sColDesc = "Transaction Descriptions For Transaction Codes 4"
            Case 684
                sColDesc = "Transaction Descriptions For Transaction Codes 5"
            Case 685
                sColDesc = "Transaction Descriptions For Transaction Codes 6"
            Case 686
                sColDesc = "Co-Pay Percentage Indicator"
            Case 687
                sColDesc = "Claim Submitter Type"
            Case 688
                sColDesc = "Referral Authorization Required"
            Case 749
                sColDesc = "Referral Indicator"
            Case 689
                sColDesc = "Laboratory Facility Used Indicator"
            Case 690
                sColDesc = "Radiology Facility Used Indicator"
            Case 691
                sColDesc = "Diagnosis Code Indicator"
            Case 3331
                sColDesc = "Default Accept Assignment Indicator"
            Case 693
                sColDesc = "Default Deductible Amount"
            Case 695
                sColDesc = "Maximum Claim Charges"
            Case 696
                sColDesc = "Georgia Better Health Indicator"
            Case 697
                sColDesc = "Policy Number Required Indicator"
            Case 698
                sColDesc = "Policy Format Indicator"
            Case 699
                sColDesc = "Group Number Required Indicator"
            Case 700
                sColDesc = "Group Number Format Indicator"
            Case 3335
                sColDesc = "Inactive User Indicator"
            Case 3336
                sColDesc = "Facility Code"
            Case 3337
                sColDesc = "Facility"
            ' These are the last alias clauses. If an alias matches none of them, or any earlier
            ' clause, the Select ends with sColDesc still Nothing, and the name table below gets
            ' its chance.
            Case 3430
                sColDesc = "COB1 Alt Diagnosis codes"
            Case 3431
                sColDesc = "COB2 Alt Diagnosis codes"
            Case 3432
                sColDesc = "COB3 Alt Diagnosis codes"
        End Select

        ' Under Visual Basic string comparison, Nothing compares equal to an empty string. This
        ' test is therefore true only when an alias clause assigned its non-empty text. The empty
        ' Then branch keeps that text, and only the Else branch performs the name lookup.
        If sColDesc <> Nothing Then
        Else
            ' This is the fallback, keyed by the trimmed name. It matches only whole names
            ' exactly. Under the default Option Compare Binary, the match is also case-sensitive,
            ' so "zip" would not hit "Zip". A name found in neither table leaves the description
            ' as Nothing.
            Select Case sColName
                ' Name matches work only for columns whose alias had no clause. For example, a
                ' column with an unlisted alias and the name "Prac Name" gets "Practice Name". The
                ' same name on a column with alias 94 keeps "Patient Name" from the alias table.
                Case "Prac Name"
                    sColDesc = "Practice Name"
                Case "Prac ID"
                    sColDesc = "Practice Identifier"
                Case "Site"
                    sColDesc = "Site Name"
                Case "Loc Name"
                    sColDesc = "Location Name"
                ' Some names map to identical text, such as "Facility", "Payer Name" and "Day
                ' Phone". These entries still matter: without them the description would stay
                ' Nothing, because the name itself is never copied over.
                Case "Facility"
                    sColDesc = "Facility"
                Case "Rendering"
                    sColDesc = "Rendering Provider"
                Case "Enc Rendering"
                    sColDesc = "Encounter Rendering Provider"
                Case "Admitting"
                    sColDesc = "Admitting Provider"
                Case "Prim Care Phys"
                    sColDesc = "Primary Care Physician"
                Case "Enc Referring"
                    sColDesc = "Encounter Referring"
                Case "Chg Referring"
                    sColDesc = "Charge Referring"
                Case "Fst Consult"
                    sColDesc = "First Consulting Provider"
                Case "Sec Consult"
                    sColDesc = "Second Consulting Provider"
                Case "Supervisor"
                    sColDesc = "Supervising Provider"
                Case "Payer Name"
                    sColDesc = "Payer Name"
                Case "Prim Payer"
                    sColDesc = "Primary Payer Name"
                Case "Sec Payer"
                    sColDesc = "Secondary Payer Name"
                Case "Tert Payer"
                    sColDesc = "Tertiary Payer Name"
                Case "Auth Cd"
                    sColDesc = "Authorization Code"
                Case "Fin Class"
                    sColDesc = "Financial Class"
                Case "Sec Fin Class"
                    sColDesc = "Secondary Financial Class"
                Case "Tert Fin Class"
                    sColDesc = "Tertiary Financial Class"
                Case "Pat Type"
                    sColDesc = "Patient Type"
                Case "Pat Name"
                    sColDesc = "Patient Full Name"
                Case "Fst Name"
                    sColDesc = "First Name"
                Case "Mid Name"
                    sColDesc = "Middle Name"
                Case "Lst Name"
                    sColDesc = "Last Name"
                Case "Pat Sts"
                    sColDesc = "Patient Status"
                Case "Pat Sts Rsn"
                    sColDesc = "Patient Status Reason"
                ' "Md Rc" and "Med Rec" are two different names that give the same description.
                ' Both spellings have to be listed because matching is exact.
                Case "Md Rc"
                    sColDesc = "Medical Record Number"
                Case "Med Rec"
                    sColDesc = "Medical Record Number"
                Case "Md Rc Term Dig"
                    sColDesc = "Medical Record Number Terminal Digit"
                Case "SSN"
                    sColDesc = "Social Security Number"
                Case "Encounter"
                    sColDesc = "Encounter Number"
                Case "Acct Nbr"
                    sColDesc = "Account Number"
                Case "E/I/A/B"
                    sColDesc = "Encounter/Invoice/Account/Budget Number"
                Case "E/I"
                    sColDesc = "Encounter/Invoice Number"
                Case "Hm Phone"
                    sColDesc = "Home Phone"
                Case "Wk Phone"
                    sColDesc = "Work Phone"
                Case "Day Phone"
                    sColDesc = "Day Phone"
                Case "Payer Phone"
                    sColDesc = "Payer Phone"
                Case "Guar Phone"
                    sColDesc = "Guarantor Phone"
                Case "Mobile Phone"
                    sColDesc = "Mobile Phone"
                Case "Fax"
                    sColDesc = "Fax Number"
                Case "Addr 1"
                    sColDesc = "Address 1"
                Case "Addr 2"
                    sColDesc = "Address 2"
                Case "Zip"
                    sColDesc = "Zip Code"
                Case "Hid"
                    sColDesc = "Hidden Indicator"
                Case "Sys ID"
                    sColDesc = "System ID"
                Case "Guar Name"
                    sColDesc = "Guarantor Name"
                ' "Sts" and "Status" are separate names with different wording, one marked
                ' "(Abbreviated)". A column's exact trimmed name decides which text it gets.
                Case "Sts"
                    sColDesc = "Encounter/Charge Status (Abbreviated)"
                Case "Status"
                    sColDesc = "Encounter/Charge Status"
                Case "Track Desc"
                    sColDesc = "Tracking Description"
                Case "Proc Dt"
                    sColDesc = "Process Date"
                Case "Dt of Svc"
                    sColDesc = "Date of Service"
                Case "End Dt of Svc"
                    sColDesc = "End Date of Service"
                Case "Enc Dt"
                    sColDesc = "Encounter Date"
                Case "Tran Dt"
                    sColDesc = "Transaction Date"
                Case "Bt Dt"
                    sColDesc = "Batch Date"
                Case "Pat Rsp Dt"
                    sColDesc = "Patient Responsibility Date"
                Case "Fnl Bill Dt"
                    sColDesc = "Final Bill Date"
                Case "Lst Bill Dt"
                    sColDesc = "Last Bill Date"
                Case "BG Dt"
                    sColDesc = "Batch Group Date"
                Case "Crt Dt"
                    sColDesc = "Create Date"
                Case "Mod Dt"
                    sColDesc = "Last Modified Date"
                Case "Fup Dt"
                    sColDesc = "Follow Up Date"
                Case "Appt Dt"
                    sColDesc = "Appointment Date"
                Case "Lst Pay Dt"
                    sColDesc = "Last Payment Date"
                Case "Birth Dt"
                    sColDesc = "Birth Date"
                Case "Eff Dt"
                    sColDesc = "Effective Date"
                Case "Exp Dt"
                    sColDesc = "Expiration Date"
                Case "Admit Dt"
                    sColDesc = "Admit Date"
                Case "Disch Dt"
                    sColDesc = "Discharge Date"
                Case "Chkin Dt"
                    sColDesc = "Check-in Date"
                Case "Chkout Dt"
                    sColDesc = "Check-out Date"
                Case "Lst Stmt Prt Dt"
                    sColDesc = "Last Statement Print Date"
                Case "Onset Dt"
                    sColDesc = "Onset Date"
                Case "Onset Tm"
                    sColDesc = "Onset Time"
                Case "Stmt"
                    sColDesc = "Print Statement Indicator"
                Case "ETime"
                    sColDesc = "Elapsed Time"
                ' Each amount name is matched whole. "Ref Amt" gives "Refund Amount" and never
                ' triggers the separate "Ref" case further down.
                Case "Ln Itm Amt"
                    sColDesc = "Line Item Amount"
                Case "Pay Amt"
                    sColDesc = "Payment Amount"
                Case "Adj Amt"
                    sColDesc = "Adjustment Amount"
                Case "Ref Amt"
                    sColDesc = "Refund Amount"
                Case "Ded Amt"
                    sColDesc = "Deductible Amount"
                Case "Unappld Amt"
                    sColDesc = "Unapplied Amount"
                Case "Ins1 Amt"
                    sColDesc = "Insurance 1 Amount"
                Case "Ins2 Amt"
                    sColDesc = "Insurance 2 Amount"
                Case "Ins3 Amt"
                    sColDesc = "Insurance 3 Amount"
                Case "Pat Amt"
                    sColDesc = "Patient Amount"
                Case "Chg Amt"
                    sColDesc = "Charge Amount"
                Case "Billed Amt"
                    sColDesc = "Billed Amount"
                Case "Aprv Amt"
                    sColDesc = "Approved Amount"
                Case "Alwd Amt"
                    sColDesc = "Allowed Amount"
                Case "Excpt Amt"
                    sColDesc = "Exception Amount (charges with a negative age)"
                Case "Tran Amt"
                    sColDesc = "Transaction Amount"
                Case "Bal Amt"
                    sColDesc = "Balance Amount"
                Case "Lst Pay Amt"
                    sColDesc = "Last Payment Amount"
                Case "Lst Pay Trans"
                    sColDesc = "Last Payment Transaction"
                Case "Cob1 Amt"
                    sColDesc = "COB1 Amount"
                Case "Cob2 Amt"
                    sColDesc = "COB2 Amount"
                Case "Cob3 Amt"
                    sColDesc = "COB3 Amount"
                Case "Sv It"
                    sColDesc = "Service Item ID"
                Case "Sv It Desc"
                    sColDesc = "Service Item Description"
                Case "Department"
                    sColDesc = "Service Item Department"
                Case "Modality"
                    sColDesc = "Service Item Modality"
                Case "Component"
                    sColDesc = "Service Item Component"
                Case "Ovr Amt"
                    sColDesc = "Service Item Override Amount"
                Case "Rv Cd"
                    sColDesc = "Service Item Revenue Code"
                Case "Aft Care"
                    sColDesc = "Service Item After Care Days"
                Case "Src Type"
                    sColDesc = "Source Type"
                Case "ST"
                    sColDesc = "Source Type Abbreviation"
                Case "CPT4 Desc"
                    sColDesc = "CPT4 Description"
                Case "Tran Cd"
                    sColDesc = "Transaction Code"
                Case "Inv Desc 1"
                    sColDesc = "Invoice Description 1"
                Case "Inv Desc 2"
                    sColDesc = "Invoice Description 2"
                Case "Cont"
                    sColDesc = "Contact Name"
                Case "Cont Phone"
                    sColDesc = "Contact Phone"
                Case "Bt Nbr"
                    sColDesc = "Batch Number"
                Case "Bt Desc"
                    sColDesc = "Batch Description"
                Case "Bt Itm"
                    sColDesc = "Batch Item Number"
                Case "BG Nbr"
                    sColDesc = "Batch Group Number"
                Case "BG Desc"
                    sColDesc = "Batch Group Description"
                Case "Created By"
                    sColDesc = "Created By"
                Case "Modified By"
                    sColDesc = "Last Modified By"
                Case "Place Of Serv"
                    sColDesc = "Place Of Service"
                Case "Type Of Serv"
                    sColDesc = "Type Of Service"
                Case "Res Name"
                    sColDesc = "Resource Name"
                Case "Beg Tm"
                    sColDesc = "Begin Time"
                Case "End Tm"
                    sColDesc = "End Time"
                Case "Tot Tm"
                    sColDesc = "Total Time"
                Case "Dur"
                    sColDesc = "Duration"
                Case "Cnf"
                    sColDesc = "Appointment Confirmed Indicator"
                Case "Can"
                    sColDesc = "Appointment Cancelled Indicator"
                Case "Pat Age"
                    sColDesc = "Patient Age"
                Case "Shrt"
                    sColDesc = "Event Short Description"
                Case "Details"
                    sColDesc = "Appointment Details"
                Case "Gen"
                    sColDesc = "Gender Code"
                Case "Gender Desc"
                    sColDesc = "Gender Description"
                Case "Mar"
                    sColDesc = "Marital Status"
                Case "Lib Name"
                    sColDesc = "Library Name"
                Case "Enc Rate Lib"
                    sColDesc = "Encounter Rate Library Name"
                Case "Rsn Cd Lib"
                    sColDesc = "Reason Code Library Name"
                Case "Mrkt Plan Name"
                    sColDesc = "Marketing Plan Name"
                Case "Map to Plan"
                    sColDesc = "Marketing Map to Plan Description"
                Case "Plan Type"
                    sColDesc = "Payer Plan Type"
                Case "Mrkt Comments"
                    sColDesc = "Marketing Plan Comments"
                Case "Tran Status"
                    sColDesc = "Transaction Status"
                Case "Rsn Cds"
                    sColDesc = "Reason Codes"
                Case "Group #"
                    sColDesc = "Group Number"
                Case "Plan #"
                    sColDesc = "Plan Number"
                Case "Policy #"
                    sColDesc = "Policy Number"
                Case "Email Addr"
                    sColDesc = "Email Address"
                Case "Unit Price"
                    sColDesc = "Charge Unit Price"
                Case "Ovr"
                    sColDesc = "Charge Override Price"
                Case "Void"
                    sColDesc = "Charge Void Indicator"
                Case "Seq#"
                    sColDesc = "Charge Sequence Number"
                Case "Bt Info"
                    sColDesc = "Charge Batch Information"
                Case "Mod"
                    sColDesc = "Charge Modifier"
                Case "Diag"
                    sColDesc = "Charge Diagnosis"
                Case "Cht Bal"
                    sColDesc = "Chart Balance"
                Case "Pat Slf Bal"
                    sColDesc = "Patient Self Balance"
                Case "Task Cnt"
                    sColDesc = "Task Count"
                ' These names produce the same texts as aliases 482 to 485 and 1784 to 1787. A
                ' chart column therefore gets the same description whether it is found by alias
                ' or, with an unlisted alias, by its name.
                Case "Chart Udf 1"
                    sColDesc = "Chart User Defined 1"
                Case "Chart Udf 2"
                    sColDesc = "Chart User Defined 2"
                Case "Chart Udf 3"
                    sColDesc = "Chart User Defined 3"
                Case "Chart Udf 4"
                    sColDesc = "Chart User Defined 4"
                Case "Chart Udf 5"
                    sColDesc = "Chart User Defined 5"
                Case "Chart Udf 6"
                    sColDesc = "Chart User Defined 6"
                Case "Chart Udf 7"
                    sColDesc = "Chart User Defined 7"
                Case "Chart Udf 8"
                    sColDesc = "Chart User Defined 8"
                Case "Co Resp"
                    sColDesc = "Copay Responsibility"
                Case "Clm Req ID"
                    sColDesc = "Claim Request ID"
                Case "Quad"
                    sColDesc = "Quadrant"
                Case "Out"
                    sColDesc = "Outsource Indicator"
                Case "Out Dt"
                    sColDesc = "Outsource Date"
                Case "Out Agency"
                    sColDesc = "Outsource Agency"
                Case "Acc Occur Cd"
                    sColDesc = "Accident Occurrence Code"
                Case "Acc Occur St"
                    sColDesc = "Accident Occurrence State"
                ' This clause compares against the current value of mmQualEnc rather than a fixed
                ' literal. Which column name it catches depends on that value at the time of the
                ' call. If that value equals an earlier case's text, the earlier case wins.
                Case mmQualEnc
                    sColDesc = "Qualifying Encounter Indicator"
                Case "Img"
                    sColDesc = "Image Indicator"
                ' Matching is exact, so "ref_code" with its lowercase letters and underscore is
                ' the only spelling that reaches "Referral Code". "Ref" alone, a few clauses
                ' below, maps to "Refused To Report Income".
                Case "ref_code"
                    sColDesc = "Referral Code"
                Case "Cell Ph"
                    sColDesc = "Cell Phone"
                Case "Moth Maiden Name"
                    sColDesc = "Mothers Maiden Name"
                Case "Last Kept Appt"
                    sColDesc = "Last Kept Appointment Date"
                Case "Ref"
                    sColDesc = "Refused To Report Income"
                Case "User Defined Pricing 1"
                    sColDesc = "User Defined Pricing 1"
                Case "User Defined Pricing 2"
                    sColDesc = "User Defined Pricing 2"
                ' A column whose trimmed name is literally the text "2729" gets "Rx Indicator".
                ' That is the same description alias 2729 produces in the alias table, so either
                ' key gives the same result.
                Case "2729"
                    sColDesc = "Rx Indicator"
                Case "Rental Ind"
                    sColDesc = "Rental Indicator"
                Case "Diag Type"
                    sColDesc = "Diagnosis Type"
                Case "Diagnosis Sub Grouping1"
                    sColDesc = "Diagnosis Sub Grouping 1"
                Case "Diagnosis Sub Grouping2"
                    sColDesc = "Diagnosis Sub Grouping 2"
                Case "Diag Cat"
                    sColDesc = "Diagnosis Category"
                Case "Rec"
                    sColDesc = "Reconciled Ind"
                Case "Opt Ord"
                    sColDesc = "Optik Order Id"
                Case "Opt Bt"
                    sColDesc = "Optik Batch Indicator"
                Case "Enc Copay"
                    sColDesc = "Encounter Copay"
                Case "Prim Policy Number"
                    sColDesc = "Primary Policy Number"
                Case "Sec Policy Number"
                    sColDesc = "Secondary Policy Number"
                Case "Ter Policy Number"
                    sColDesc = "Tertiary Policy Number"
                Case "Portal Enrollment"
                    sColDesc = "Patient Portal Enrollment Status"
                Case "Fac Cd"
                    sColDesc = "Facility Code"
                Case "Ctrct Name"
                    sColDesc = "Contract Name"
                ' The names starting with "D " and the fee-schedule names that follow ("F Eff Dt",
                ' "Allow", "Fa …") are exact keys. "Fa % Chg" and "% Chg" are separate entries,
                ' and a name that only contains one of them does not match.
                Case "D Co"
                    sColDesc = "Co-Payment on Office Enc.'s"
                Case "D Co Amt"
                    sColDesc = "Default Co-Pay Amount"
                Case "D De"
                    sColDesc = "Deductible in Effect"
                Case "D Rf"
                    sColDesc = "Referring Physician Required"
                Case "D Au"
                    sColDesc = "Authorization Required"
                Case "D Cp"
                    sColDesc = "Fully Capitated"
                Case "D %Par"
                    sColDesc = "% of Allowed Amount for Participants"
                Case "D %NPar"
                    sColDesc = "% of Allowed Amount for Non-Participants"
                Case "Clm"
                    sColDesc = "Produce Claim for documentation"
                Case "F Eff Dt"
                    sColDesc = "Fee Schedule Effective Date"
                Case "F Exp Dt"
                    sColDesc = "Fee Schedule Expiration Date"
                Case "Capitated"
                    sColDesc = "Fee Schedule Fully Capitated"
                Case "Proc Disc"
                    sColDesc = "Multiple Proc Discounting"
                Case "Bs Cpt4"
                    sColDesc = "Base CPT4 Code"
                Case "CPT4"
                    sColDesc = "CPT4"
                Case "% Chg"
                    sColDesc = "% Chg"
                Case "Fa % Chg"
                    sColDesc = "Facility % Chg"
                Case "% Chg Par"
                    sColDesc = "% Chg Participating"
                Case "Fa % Chg Par"
                    sColDesc = "Facility % Chg Participating"
                ' "Allow" and "Fa Allow" map to the plain and facility allowed-amount texts. "%
                ' Chg" maps to itself, so a column with that name still receives a non-Nothing
                ' description.
                Case "Allow"
                    sColDesc = "Allowed Amount"
                Case "Par Rmb"
                    sColDesc = "Participating Reimbursed"
                Case "%NPar"
                    sColDesc = "% Non-Participating"
                Case "NP Rmb"
                    sColDesc = "Non-Participating Reimbursed"
                Case "Fa Allow"
                    sColDesc = "Facility Allowed Amount"
                Case "Fa Par Rmb"
                    sColDesc = "Facility Participating Reimbursed"
                Case "Fa %NP"
                    sColDesc = "Facility %Non-Participating"
                Case "Fa NP Rmb"
                    sColDesc = "Facility Non-Participating Reimbursed"
                Case "AAdj"
                    sColDesc = "Automatically adjust charges"
                Case "Aut"
                    sColDesc = "Fee Schedule Authorization Required"
                Case "Fa A"
                    sColDesc = "Fee Schedule Facility Authorization Required"
                Case "Fa R"
                    sColDesc = "Fee Schedule Facility Referring Physician Required"
                ' This is the last name case. A name that reaches End Select without a match
                ' leaves sColDesc as Nothing.
                Case "Req Diag"
                    sColDesc = "Required Diagnoses"
            End Select
        End If
        ' This line always runs, whichever path was taken. It stores the alias text, the name
        ' text, or Nothing, and it overwrites any description the entry held before. For example,
        ' an unlisted alias with the unknown name "Xyz" clears ColumnDescription to Nothing.
        macColumns(iCol).ColumnDescription = sColDesc

    End Sub

End Class
