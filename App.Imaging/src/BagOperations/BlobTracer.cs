/*
 * Groups the runs of a run-length encoded image into connected regions by comparing each scan
 * line's runs with those of the line before. FillRow unpacks one row into a bag. Trace, ScanRegion
 * and TraceBorders call it for every row they visit, swapping two buffers so the previous row
 * stays available. Trace builds linked pattern and connection entries in a PointerArrayPair.
 * ScanRegion and TraceBorders add, extend and merge groups, and TraceBorders also limits rows,
 * columns and when new groups may start. MeasureRun and UpdateBounds read results from a bag.
 */
using App.Metadata;
using System;
using ImageGear.Core;
using ImageGear.Processing.ImageClean;
using App.Imaging;

namespace BagOperations
{
	/// <summary>
	/// This file contains classes used for functionality of Image Cleanup & Border removal
	/// </summary>

	// class contains internal processing methods for Border Removal functionality
    /// <exclude/>
	internal class BlobTracer
	{
		public BlobTracer()
		{
		}

		#region Internal Processing Methods

		//***********************************************************************
		// finds connections between connection structures
		//***********************************************************************
		internal static bool Trace(RunLengthDib src, PointerArrayPair pConnFrame)
        {
            int i, j, k, l, w, h, y, start, xx0, xx1, xx00, xx11, border;
            AT_PTRARRAY c0 = new AT_PTRARRAY();
            AT_PTRARRAY c1 = new AT_PTRARRAY();
            AT_PTRARRAY temp;

            AT_BAG bag = new AT_BAG();
            w = src.Width;
            h = src.Height;
            BagHelpers.InitBag(ref bag);
            BagHelpers.ResizeBag(ref bag, w);
            BagHelpers.ResetArray(ref c0);
            BagHelpers.ResetArray(ref c1);
            BagHelpers.EnsureCapacity(ref c0, w);
            BagHelpers.EnsureCapacity(ref c1, w);
            // After the swap, c1 holds the previous row's FillBounds, and c0 is recycled for this
            // row, so the objects it held two rows back are overwritten field by field.
            for (y = 0; y < h; ++y)
            {
                temp = c0; c0 = c1; c1 = temp;
                FillRow(ref bag, src, y);
                //Get the Blocks from the bag and set the rect size
                BagHelpers.EnsureCapacity(ref c0, bag.dwCurrentSize);
                c0.dwCurrentSize = bag.dwCurrentSize;
                for (i = 0; i < bag.dwCurrentSize; ++i)
                {
                    // Slots are filled only when empty and reused afterward. Length indexes
                    // PrimaryArray, Offset indexes SecondaryArray, and -1 in both marks a run not
                    // yet linked.
                    FillBounds o = (FillBounds)(BagHelpers.GetItem(c0, i));
                    if (o == null)
                    {
                        // newly allocated
                        o = new FillBounds();
                        BagHelpers.SetItem(ref c0, i, o);
                    }
                    AT_BAGBLOCK block = bag.lpData[i];
                    o.Bounds.Top = y;
                    o.Bounds.Bottom = o.Bounds.Top;
                    o.Bounds.Left = block.xLeft;
                    // The bag's yLeft carries the run's last column, so it becomes Right.
                    o.Bounds.Right = block.yLeft;
                    o.Length = -1;
                    o.Offset = -1;
                }
                start = 0;
                for (i = 0; i < c0.dwCurrentSize; ++i)
                {
                    FillBounds b0 = (FillBounds)(BagHelpers.GetItem(c0, i));
                    xx00 = b0.Bounds.Left;
                    xx11 = b0.Bounds.Left + b0.Bounds.Width - 1;
                    // start stays 0 in this method, so each current run rescans the previous row
                    // from its first run.
                    for (j = c1.dwCurrentSize, k = start; k < j; ++k)
                    {
                        FillBounds b1 = (FillBounds)(BagHelpers.GetItem(c1, k));
                        xx0 = b1.Bounds.Left;
                        xx1 = b1.Bounds.Left + b1.Bounds.Width - 1;
                        // border and l clip the current run against the previous run widened by
                        // one column on each side, and border <= l means they touch, diagonal
                        // contact included. Example: previous 5..9 and current 10..12 give border
                        // 10 and l 10, so they connect.
                        border = Math.Max(xx0 - 1, xx00);
                        l = Math.Min(xx1 + 1, xx11);
                        if (xx1 + 1 >= xx00)
                        {
                            if (border <= l)
                            {
                                // Identical spans reuse both indexes of the run above and extend
                                // that pattern entry's Area down one row; the break ends this
                                // run's search.
                                if (Math.Abs(xx00 - xx0) + Math.Abs(xx11 - xx1) == 0)
                                {//the two rectangles are identical
                                    LineSearchState b_0 = (LineSearchState)(BagHelpers.GetItem(pConnFrame.SecondaryArray, b1.Offset));
                                    PatternSearchState pe_0 = (PatternSearchState)(BagHelpers.GetItem(pConnFrame.PrimaryArray, b1.Length));
                                    b0.Length = b1.Length;
                                    b0.Offset = b1.Offset;
                                    pe_0.Area.Bottom += 1;
                                    break;
                                }
                                else if (b0.Offset == -1)
                                {// belongs to none-up

                                    PatternSearchState pePrev = new PatternSearchState();
                                    PatternSearchState peNew;
                                    int iNew;
                                    LineSearchState conn0 = (LineSearchState)(BagHelpers.GetItem(pConnFrame.SecondaryArray, b1.Offset));
                                    pePrev.Area = b0.Bounds;
                                    BagHelpers.ResetArray(ref pePrev.Buffer);
                                    iNew = BagHelpers.AddItem(ref pConnFrame.PrimaryArray, pePrev);
                                    peNew = (PatternSearchState)(BagHelpers.GetItem(pConnFrame.PrimaryArray, iNew));
                                    BagHelpers.AddItem(ref conn0.Buffer, iNew);
                                    BagHelpers.AddItem(ref peNew.Buffer, b1.Length);
                                    PatternSearchState pe1 = (PatternSearchState)(BagHelpers.GetItem(pConnFrame.PrimaryArray, b1.Length));
                                    BagHelpers.AddItem(ref pe1.Buffer, iNew);
                                    b0.Offset = b1.Offset;
                                    b0.Length = iNew;
                                }
                                else
                                {
                                    // merge with upper one
                                    LineSearchState conn0 = (LineSearchState)(BagHelpers.GetItem(pConnFrame.SecondaryArray, b0.Offset));
                                    LineSearchState conn1 = (LineSearchState)(BagHelpers.GetItem(pConnFrame.SecondaryArray, b1.Offset));
                                    PatternSearchState rgpe0 = (PatternSearchState)(BagHelpers.GetItem(pConnFrame.PrimaryArray, b0.Length));
                                    PatternSearchState pe1 = (PatternSearchState)(BagHelpers.GetItem(pConnFrame.PrimaryArray, b1.Length));
                                    BagHelpers.AddItem(ref rgpe0.Buffer, b1.Length);
                                    BagHelpers.AddItem(ref pe1.Buffer, b0.Length);
                                    if (b0.Offset != b1.Offset)
                                    {
                                        // merge connection with previous and delete it
                                        int   ii;
                                        BagHelpers.AppendArray(ref conn0.Buffer, ref conn1.Buffer);
                                        BagHelpers.ClearItems(ref conn1.Buffer);
                                        int xNew = b1.Offset;
                                        for (ii = 0; ii < c1.dwCurrentSize; ++ii)
                                        {
                                            FillBounds bb = (FillBounds)(BagHelpers.GetItem(c1, ii));
                                            if(bb.Offset == xNew)	// merge items form other connections to take one new connection
                                                bb.Offset = b0.Offset;
                                        }
                                        for (ii = 0; ii < c0.dwCurrentSize; ++ii)
                                        {
                                            FillBounds bb = (FillBounds)(BagHelpers.GetItem(c0, ii));
                                            if(bb.Offset == xNew)	// merge items from other connections to take new connection
                                                bb.Offset = b0.Offset;
                                        }
                                        b1.Offset = b0.Offset;
                                    }
                                }
                            }
                            else
                            {
                                // Stops searching once the run above begins more than one column
                                // past the current run's end.
                                --k;
                                break;
                            }
                        }
                    }
                    // alloc new connection
                    if (b0.Offset == -1)
                    {
                        LineSearchState connNew = new LineSearchState();
                        PatternSearchState peNew = new PatternSearchState();
                        int xNew = -1;
                        peNew.Area = b0.Bounds;
                        peNew.Index = 0;
                        BagHelpers.ResetArray(ref peNew.Buffer);
                        xNew = BagHelpers.AddItem(ref pConnFrame.PrimaryArray, peNew);
                        BagHelpers.ResetArray(ref connNew.Buffer);
                        BagHelpers.AddItem(ref connNew.Buffer, xNew);
                        b0.Length = xNew;
                        xNew = BagHelpers.AddItem(ref pConnFrame.SecondaryArray, connNew);
                        b0.Offset = xNew;
                    }
                }
            }

            return true;
        }


        //***********************************************************************
        // fills the bag with the runs of the given scan line of the source image
        //***********************************************************************
        internal static bool FillRow(ref AT_BAG pbg, RunLengthDib pDIB, int i)
        {
            int pset;               // next value to read from the scan line
            int h;                  // height of input image in pixels
            int cw;                 // number of runs in the scan line
            int n;                  // index of current run
            h = pDIB.Height;
            // Rejects rows beyond the height before the row array is indexed.
            if (i > h)
                return false;
            int[] srcline = pDIB.RowRuns[i];
            // Element 0 of a row holds a count, and run boundaries follow in pairs from element 1.
            // cw = (count - 1) / 2 - 1, so a count of 7 gives 2 runs read from elements 1 to 4,
            // and a count below 5 gives none.
            pset = 1;        // set next value to read as 1-st run start
            cw = (srcline[0] - 1) / 2 - 1;
            if (pbg.dwMaxSize < cw)
                BagHelpers.ResizeBag(ref pbg, cw);
            for (n = 0; n < cw; ++n)
            {
                pbg.lpData[n].xLeft = srcline[pset];
                ++pset;
                // The second value of a pair is stored minus one as yLeft, the run's last column;
                // the pair (3, 8) gives xLeft 3 and yLeft 7.
                pbg.lpData[n].yLeft = srcline[pset] - 1;
                ++pset;
            }
            // dwCurrentSize becomes the run count, or 0 when cw is not positive; the bag's
            // capacity only grows here.
            pbg.dwCurrentSize = n;
            return true;
        }


        //***********************************************************************
        // collects runs of the source image that overlap between scan lines
        //***********************************************************************
        internal static bool ScanRegion(RunLengthDib pDIB, ref AT_BAG prun, bool bHorizontal, int nBlurThick, int skipc)
        {
            int x, k, ii, y, w, h, count, start, run_length, x0, x1, left, right, xright, xx, xx0, xx1;
            bool fAdded, gotRun;
            AT_BAG run0 = new AT_BAG();
            AT_BAG run1 = new AT_BAG();
            AT_BAG temp;
            AT_BAGBLOCK[] lpData0, lpData1; // temps for swap
            w = pDIB.Width; h = pDIB.Height;
            BagHelpers.InitBag(ref run0);
            BagHelpers.InitBag(ref run1);
            BagHelpers.ResizeBag(ref run0, w);
            BagHelpers.ResizeBag(ref run1, w);
            // Rows advance by skipc, which must be positive; run1 holds the last visited row while
            // run0 is refilled.
            for (y = 0; y < h; y += skipc)
            {
                temp = run0; run0 = run1; run1 = temp;
                lpData0 = run0.lpData;
                lpData1 = run1.lpData;
                FillRow(ref run0, pDIB, y);
                start = 0;
                /// walk line
                for (x = 0; x < run0.dwCurrentSize; ++x)
                {
                    // Each run's xRight is reused as the index of the prun block it belongs to,
                    // and the next row reads it back as xright.
                    x0 = lpData0[x].xLeft;
                    x1 = lpData0[x].yLeft;
                    fAdded = true;
                    run_length = -1;
                    count = run1.dwCurrentSize;
                    gotRun = false;
                    for (k = start; k < count; ++k)
                    {
                        left = lpData1[k].xLeft;
                        right = lpData1[k].yLeft;
                        xright = lpData1[k].xRight;
                        // The overlap width against the previous run, widened by one column on
                        // each side, must reach nBlurThick. Example: previous 5..9, current 8..20
                        // and nBlurThick 2 give xx0 = 8 and xx1 = 10, a width of 2, so they join.
                        xx0 = Math.Max(left - 1, x0);
                        xx1 = Math.Min(right + 1, x1);
                        if (xx1 - xx0 >= nBlurThick)
                        {
                            // On the first match the current run extends that block; a false from
                            // ExtendBlockBounds aborts the scan with false.
                            if (fAdded)
                            {
                                if (!BagHelpers.ExtendBlockBounds(ref prun, xright, x0, y, x1))
                                    return false;
                                run_length = xright;
                                fAdded = false;
                                gotRun = true;
                            }
                            else if (xright != run_length)
                            {
                                // merge the run with the previous one
                                xx = xright;
                                BagHelpers.MergeBlocks(ref prun, run_length, xright);

                                for (ii = k; ii <= count; ++ii)
                                {
                                    if (lpData1[ii].xRight == xx)
                                        lpData1[ii].xRight = run_length;
                                }
                                for (ii = 0; ii < x; ++ii)
                                {
                                    if (lpData0[ii].xRight == xx)
                                        lpData0[ii].xRight = run_length;
                                }
                            }
                        }
                        else if (gotRun)
                        {
                            start = k - 1;
                            break;
                        }
                    }
                    // With no match the run opens a new block, and that block's index labels the
                    // run.
                    if (fAdded)
                    {
                        run_length = BagHelpers.AddBlock(ref prun, x0, y, x1, y);
                    }
                    lpData0[x].xRight = run_length;
                }
                // Grows the block array by 2048 entries when the used size comes within two of
                // capacity.
                if (prun.dwBagSize > prun.dwMaxSize - 2)
                {
                    prun.dwMaxSize = prun.dwMaxSize + 2048;
                    prun.lpData = (AT_BAGBLOCK[])ArrayResizer.Resize(prun.lpData, prun.dwMaxSize);
                }
            }
            return true;
        }


        //***********************************************************************
        // returns runs from an image
        //***********************************************************************
        internal static bool TraceBorders(RunLengthDib pDIB, ref AT_PTRARRAY pprun, int iS, int iE, int iStep, int nForceRun, int nBlurThick, int nBorderSide, ImGearICBorderOptions borderOptions, bool isBorderRemover)
        {
            int i, j, k, ii, jj, w, count, startIndex, run_length, oldIndex, x0, x1, left, right, xright, xx0, xx1;
            bool bRes = true;
            bool gotRun = false;
            bool canAdd = true;
            bool preAdded = false;
            bool fAdded;
            int runRegionsLeft = 0;
            int start = iS;
            AT_BAG run0, run1, temp;
            AT_BAGBLOCK[] lpData0, lpData1;
            // A zero step could never reach iE, so it is rejected.
            if (iStep == 0)
                return false;
            w = pDIB.Width;
            run0 = new AT_BAG();
            run1 = new AT_BAG();
            // A failed bag setup leaves bRes false, which skips the scan and returns false.
            bRes &= BagHelpers.InitBag(ref run0);
            bRes &= BagHelpers.InitBag(ref run1);
            bRes &= BagHelpers.ResizeBag(ref run0, w);
            bRes &= BagHelpers.ResizeBag(ref run1, w);
            // In border mode runRegionsLeft is a column limit chosen by side: 0 left, 1 right, 2
            // top, 3 bottom. Other side values leave it 0, and with no options it is the full
            // width.
            if (isBorderRemover)
            {
                if (borderOptions != null)
                {
                    switch (nBorderSide)
                    {
                        case 0:
                            runRegionsLeft = borderOptions.nLeftBorderSize;
                            break;
                        case 1:
                            runRegionsLeft = borderOptions.nRightBorderSize;
                            break;
                        case 2:
                            runRegionsLeft = borderOptions.nTopBorderSize;
                            break;
                        case 3:
                            runRegionsLeft = borderOptions.nBottomBorderSize;
                            break;
                    }
                }
                else
                    runRegionsLeft = w;
            }
            if (bRes)
            {
                // Visits rows iS through iE inclusive in either direction, following the sign of
                // iStep.
                for (ii = start; iStep > 0 && ii <= iE || iStep < 0 && ii >= iE; ii += iStep)
                {
                    // Border mode without options allows new groups only on the first row. Outside
                    // border mode, new groups stop more than five rows past the start once a wide
                    // run has been seen.
                    if (isBorderRemover)
                    {
                        if (Math.Abs(ii - start) > 0 && borderOptions == null)
                            canAdd = false;
                    }
                    else if (gotRun && Math.Abs(ii - start) > 5)
                    {
                        canAdd = false;
                    }
                    temp = run0; run0 = run1; run1 = temp;
                    lpData0 = run0.lpData;
                    lpData1 = run1.lpData;
                    FillRow(ref run0, pDIB, ii);
                    if (isBorderRemover)
                    {
                        // Without options only the first run of the first row is kept, so only
                        // runs connected to it can join a group.
                        if (borderOptions == null)
                        {
                            if (ii == start)
                                run0.dwCurrentSize = Math.Min(run0.dwCurrentSize, 1);
                        }
                        else
                        {
                            // clip the runs to the border region
                            for (j = 0; j < run0.dwCurrentSize; ++j)
                            {
                                if (lpData0[j].xLeft > runRegionsLeft)
                                    break;
                                lpData0[j].yLeft = Math.Min(lpData0[j].yLeft, runRegionsLeft);
                            }
                            run0.dwCurrentSize = j;
                        }
                    }
                    startIndex = 0;
                    /// walk line
                    for (i = 0; i < run0.dwCurrentSize; ++i)
                    {
                        x0 = lpData0[i].xLeft;
                        x1 = lpData0[i].yLeft;
                        // A run counts as wide when x1 - x0 exceeds max(w / 3, 2); for w = 900
                        // that means more than 300 columns.
                        if (!gotRun && x1 - x0 > Math.Max(w / 3, 2))
                            gotRun = true;
                        fAdded = true;
                        run_length = -1;
                        count = run1.dwCurrentSize;
                        preAdded = false;
                        for (jj = startIndex; jj < count; ++jj)
                        {
                            left = lpData1[jj].xLeft;
                            right = lpData1[jj].yLeft;
                            xright = lpData1[jj].xRight;
                            // Previous runs labeled -1 belong to no group. They are skipped before
                            // a match and end the search after one.
                            if (xright == -1)
                            {
                                if (!preAdded)
                                    continue;
                                startIndex = jj - 1;
                                break;
                            }
                            xx0 = Math.Max(left - 1, x0);
                            xx1 = Math.Min(right + 1, x1);
                            // Here the overlap must exceed nBlurThick, where ScanRegion accepts
                            // reaching it.
                            if (xx1 - xx0 > nBlurThick)
                            {
                                if (fAdded)
                                {
                                    // The first match extends that group with this run's span on
                                    // row ii; a false from ExpandBagAt aborts with false.
                                    if (!BagHelpers.ExpandBagAt(ref pprun, xright, x0, ii, x1, ii))
                                        return false;
                                    run_length = xright;
                                    fAdded = false;
                                    preAdded = true;
                                }
                                else if (xright != run_length)
                                {
                                    oldIndex = xright;
                                    if (!BagHelpers.MergeBags(ref pprun, run_length, oldIndex))
                                        return false;
                                    for (k = jj; k <= count; ++k)
                                    {
                                        if (lpData1[k].xRight == oldIndex)
                                            lpData1[k].xRight = run_length;
                                    }
                                    for (k = 0; k < i; ++k)
                                    {
                                        if (lpData0[k].xRight == oldIndex)
                                            lpData0[k].xRight = run_length;
                                    }
                                }
                            }
                            else if (preAdded)
                            {
                                startIndex = jj - 1;
                                break;
                            }
                        }
                        if (fAdded)
                        {
                            // When new groups are no longer allowed, an unmatched run is labeled
                            // -1, which later rows skip.
                            if (canAdd)
                                run_length = BagHelpers.AddNewBag(ref pprun, x0, ii, x1, ii);
                            else
                                run_length = -1;
                        }
                        lpData0[i].xRight = run_length;
                    }
                    // A nonzero nForceRun marks a wide run as seen after the first visited row and
                    // is cleared, so it acts once.
                    if (nForceRun != 0)
                    {
                        nForceRun = 0;
                        gotRun = true;
                    }
                }
            }
            return bRes;
        }


        //***********************************************************************
        // returns the length of the first run when it starts at the left edge
        //***********************************************************************
        internal static int MeasureRun(ref AT_BAG pBag)
        {
            int left, right;

            // An empty bag, or a first run not starting at column 0, gives 0; xLeft 0 and yLeft 9
            // give 10.
            if (pBag.dwCurrentSize > 0)
            {
                left = pBag.lpData[0].xLeft;
                right = pBag.lpData[0].yLeft;
                if (left == 0)
                    return (right - left + 1);
                else
                    return 0;
            }
            return 0;
        }
        #endregion
        #region Class methods
        //***********************************************************************
        // computes the total number of pixels and the bounding rectangle of the bag
        //***********************************************************************
        internal static bool UpdateBounds(ref AT_BAG pBag)
        {
            int i;
            int xoff = 0;
            // dwBagSize is cleared before the size check, so an empty bag returns false with size
            // 0.
            pBag.dwBagSize = 0;
            int left = pBag.lpData[0].xLeft;
            int right = pBag.lpData[0].xRight;
            int up = pBag.lpData[0].yLeft;
            int down = pBag.lpData[0].yRight;
            if (pBag.dwCurrentSize < 1)
                return false;
            // Blocks are read as rectangles from (xLeft, yLeft) to (xRight, yRight). The total
            // adds only each block's width, xRight - xLeft + 1, so blocks spanning 2..5 and 10..10
            // sum to 5.
            for (i = 0; i < pBag.dwCurrentSize; i++)
            {
                xoff += pBag.lpData[i].xRight - pBag.lpData[i].xLeft + 1;
                left = Math.Min(left, pBag.lpData[i].xLeft);
                right = Math.Max(right, pBag.lpData[i].xRight);
                up = Math.Min(up, pBag.lpData[i].yLeft);
                down = Math.Max(down, pBag.lpData[i].yRight);
            }
            pBag.Rect.Left = left;
            pBag.Rect.Right = right;
            pBag.Rect.Top = up;
            pBag.Rect.Bottom = down;
            pBag.dwBagSize = xoff;
            return true;
        }

        #endregion
	}
}
