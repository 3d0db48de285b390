''' <summary>
''' The record that owns a set of 837 segments (billing, subscriber, patient, claim, service
''' line...). Each segment builder holds its owner as SegmentParent and, when the segment is set
''' Required, calls IncrementSegmentCount so the transaction's segment total (SE01) counts it.
''' The claim records of HealthCareClaim.Claim inherit it and override IncrementSegmentCount.
''' </summary>
Public MustInherit Class NGEPMISegmentParent
    Public MustOverride Sub IncrementSegmentCount()
End Class
