Option Strict Off
Option Explicit On

''' <summary>
''' Positions (from 1) of the columns in the VarColumns list of the transactions insert that
''' modBusinessModel builds for an adjustment header; Vars and VarFormat are indexed by them.
''' </summary>
Public Enum TransStructure
    trans_id = 1
    practice_id
    source_id
    source_type
    batch_nbr
    batch_date
    batch_item_nbr
    person_id
    insured_person_id
    payer_id
    tran_date
    [Type]
    tran_amt
    tran_code_id
    billed_amt
    approved_amt
    source
    post_ind
    post_date
    tracking_desc_40
    transfer_id
    transfer_type
    link_id
    closing_date
    override_closing_date
    person_payer_id
    disc_spread_type
    disc_spread_percent
    disc_level
End Enum

''' <summary>
''' Positions (from 1) of the columns in the VarColumns list of the trans_detail insert that
''' modBusinessModel builds for an adjustment line.
''' </summary>
Public Enum TransDetailStructure
    trans_id = 1
    charge_id
    practice_id
    source_id
    source_type
    Description
    allowed_amt
    adj_amt
    trans_status_dtl
    reason_codes
    post_ind
    rebill_ind
    disc_percent
End Enum
