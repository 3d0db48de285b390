/*
 * Declares what a typed batch exposes: a batch flag and id, indexed item access, Add with payer id
 * and ref error code, and X12 envelope segments.
 */
using System;
using GalraNo.RT.TransactionsObject;

namespace GalraNo.RT.Client
{
    public interface iBatchBase<TTransBase>
    {

        bool Batch { get; set; }
        Guid BatchId { get; set; }
        TTransBase Item(int Index);

        bool Add(TTransBase itm, string PayerID, ref int Error);

        ISA ISA { get; set; }
        IEA IEA { get; set; }
        GE GE { get; set; }
        GS GS { get; set; }
        InterchangeAcknowledgment InterchangeAcknowledgment { get; set; }

    }
}
