using App.Metadata;
using System;
using ImageGear.Processing.ImageClean;
using App.Imaging;

namespace BagOperations
{
    /// <summary>
    /// Holds two pointer arrays that are always reset together; neither array is created until
    /// ResetPair or ResetArray runs.
    /// </summary>
    internal class PointerArrayPair
    {
        public AT_PTRARRAY PrimaryArray;
        public AT_PTRARRAY SecondaryArray;
    }

    internal class BagHelpers
    {
        /// <summary>
        /// Every array and bag here starts with this many slots and grows by this many each time it
        /// fills up.
        /// </summary>
        internal const int GrowStep = 10;

        // resets both arrays of the pair to their initial state
        internal static bool ResetPair(PointerArrayPair pair)
        {
            bool bReturn = false;

            ResetArray(ref pair.PrimaryArray);
            ResetArray(ref pair.SecondaryArray);

            bReturn = true;
	        return bReturn;
        }

        // function : Bag create
        // return : True
        // params : ptr_bag
        //
	    internal static bool InitBag(ref AT_BAG ptr_bag)
        {
            ptr_bag.CenterX = 0;
            ptr_bag.CenterY = 0;
            // The block array starts with GrowStep slots; AddBlock grows it by the same step when
            // it is full.
            ptr_bag.lpData = new AT_BAGBLOCK[GrowStep];	// initial size
            ptr_bag.Rect = new ImageGear.Core.ImGearRectangle();
            ptr_bag.dwMaxSize		= GrowStep;
            ptr_bag.dwCurrentSize	= 0;
            // dwCurrentSize counts the slots in use, while dwBagSize counts the blocks still live;
            // MergeBlocks lowers only dwBagSize.
            ptr_bag.dwBagSize		= 0;
            return true;
        }

        // function : resizes the block array of a bag
        // return : bool
        // params : ptr_bag, SIZE
        //
	    internal static bool ResizeBag(ref AT_BAG ptr_bag, int SIZE)
        {
            // SIZE becomes the new capacity even when it is smaller than dwCurrentSize, so a
            // caller must never shrink below the blocks in use.
            ptr_bag.lpData = (AT_BAGBLOCK[]) ArrayResizer.Resize(ptr_bag.lpData, (Int32) SIZE);
            ptr_bag.dwMaxSize = (Int32)SIZE;
            return true;
        }

        // function : grows the array to at least the requested size
        // return : True
        // params : ptr_array, wSize
        //
	    internal static bool EnsureCapacity(ref AT_PTRARRAY ptr_array, Int32 wSize)
        {
            // if size requested is smaller than current size do not bother

            if(ptr_array.dwMaxSize >= wSize)
                return true;

            // allocate new array area
            ptr_array.lpData = (Object[])ArrayResizer.Resize(ptr_array.lpData, (Int32)wSize);
            ptr_array.dwMaxSize = (Int32)wSize;
            return true;
        }

        // function : adds a block to the bag
        // return : Index of block
        // params : ptr_bag, xLeft, yLeft, xRight, yRight
        //
        internal static int AddBlock(ref AT_BAG ptr_bag, int xLeft, int yLeft, int xRight, int yRight)
        {
	        if(ptr_bag.dwCurrentSize >= ptr_bag.dwMaxSize)
            {
		        AT_BAGBLOCK[] ptr_temp = (AT_BAGBLOCK[])ArrayResizer.Resize(ptr_bag.lpData, (Int32)(ptr_bag.dwMaxSize + GrowStep));
		        ptr_bag.lpData = ptr_temp;
		        ptr_bag.dwMaxSize += GrowStep;
	        }

	        ptr_bag.lpData[ptr_bag.dwCurrentSize].xLeft = xLeft;
	        ptr_bag.lpData[ptr_bag.dwCurrentSize].yLeft = yLeft;
	        ptr_bag.lpData[ptr_bag.dwCurrentSize].xRight = xRight;
	        ptr_bag.lpData[ptr_bag.dwCurrentSize].yRight = yRight;

	        ptr_bag.dwCurrentSize++;
	        ptr_bag.dwBagSize++;

	        // Returns the slot of the new block. With GrowStep 10, the eleventh add grows the
	        // capacity to 20 and returns 10.
	        return (ptr_bag.dwCurrentSize - 1);
        }

        // function : return the element in the specified position
        // return : array element
        // params : ptr_array, index
        //
	    internal static Object GetItem(AT_PTRARRAY ptr_array, int index)
        {
            Object ob;

            ob = null;

            // No bounds check against dwCurrentSize, so an index past the used slots gives a stale
            // or null entry rather than an error.
            ob = ptr_array.lpData[index];

            return ob;
        }

        // function : replace an element with another in array
        // return : the element set
        // params : ptr_array, index, ptr_atobject
        //
	    internal static Object SetItem(ref AT_PTRARRAY ptr_array, int index, Object ptr_atobject)
        {
            ptr_array.lpData[index] = ptr_atobject;
            return ptr_atobject;
        }

        // function : clears all elements
        // return : None
        //
        internal static void ClearItems(ref AT_PTRARRAY ptr_array)
        {
            for(int index = 0; index < ptr_array.dwCurrentSize; index++)
            {
                ptr_array.lpData[index] = null;
            }
            ptr_array.dwCurrentSize = 0;
	        return;
        }

        // function : appends the elements of the second array to the first
        // return : None
        //
        internal static void AppendArray(ref AT_PTRARRAY ptr_array, ref AT_PTRARRAY ptr_array1)
        {
	        // have array be big enough for both

	        EnsureCapacity(ref ptr_array, ptr_array.dwCurrentSize + ptr_array1.dwCurrentSize);

	        // copy over atobjects

            for(int index = 0; index < ptr_array1.dwCurrentSize; index++)
            {
		        ptr_array.lpData[ptr_array.dwCurrentSize + index] = ptr_array1.lpData[index];
            }

	        // set new size

	        ptr_array.dwCurrentSize = ptr_array.dwCurrentSize + ptr_array1.dwCurrentSize;

	        return;
        }

        internal static bool ResetArray(ref AT_PTRARRAY ptr_array)
        {
            ptr_array.lpData = new Object[GrowStep];
            ptr_array.dwMaxSize = GrowStep;
            ptr_array.dwCurrentSize = 0;

            return true;
        }

        /// <summary>
        /// Makes a new bag holding one block and appends it; the returned index is that bag's slot
        /// in ptr_array.
        /// </summary>
        internal static int AddNewBag(ref AT_PTRARRAY ptr_array, int xLeft, int yLeft, int xRight, int yRight)
        {
            AT_BAG atBag;
            atBag = new AT_BAG();
            InitBag(ref atBag);
            AddBlock(ref atBag, xLeft, yLeft, xRight, yRight);
	        AddItem(ref ptr_array, atBag);

            return ptr_array.dwCurrentSize - 1;
        }

        // function : adds an element
        // return : ptr_array.dwCurrentSize - 1
        //
        internal static int AddItem(ref AT_PTRARRAY ptr_array, Object ptr_atObject)
        {
	        if(ptr_array.dwCurrentSize >= ptr_array.dwMaxSize)
            {
                ptr_array.lpData = (Object[]) ArrayResizer.Resize(ptr_array.lpData, (Int32)(ptr_array.dwMaxSize + GrowStep));
		        ptr_array.dwMaxSize += GrowStep;
	        }
	        ptr_array.lpData[ptr_array.dwCurrentSize] = ptr_atObject;
	        ptr_array.dwCurrentSize++;

	        return (ptr_array.dwCurrentSize - 1);
        }

        // function : adds a block to the bag at index
        // return : bool
        // params : ptr_array, index, xLeft, yLeft, xRight, yRight
        //
	    internal static bool ExpandBagAt(ref AT_PTRARRAY ptr_array, Int32 index, Int32 xLeft, Int32 yLeft, Int32 xRight, Int32 yRight)
        {
            AT_BAG atBag;

            if((index >= ptr_array.dwCurrentSize) || (ptr_array.lpData[index] == null))
                return false;

	        atBag = (AT_BAG)ptr_array.lpData[index];
	        AddBlock(ref atBag, xLeft, yLeft, xRight, yRight);
	        ptr_array.lpData[index] = atBag;

	        return true;
        }

        // function : merges the bag at index1 into the bag at index
        // return : bool
        //
	    internal static bool MergeBags(ref AT_PTRARRAY ptr_array, int index, int index1)
        {
            AT_BAG atBag, atBag1;

            if((index >= ptr_array.dwCurrentSize) || (index1 >= ptr_array.dwCurrentSize))
                return false;

	        atBag = (AT_BAG)ptr_array.lpData[index];
            atBag1 = (AT_BAG)ptr_array.lpData[index1];

            if(atBag.dwCurrentSize < atBag1.dwCurrentSize)
            {
                AT_BAG tempBag = (AT_BAG)ptr_array.lpData[index];
                ptr_array.lpData[index] = ptr_array.lpData[index1];
                ptr_array.lpData[index1] = tempBag;
            }

            // Read the bags again because the swap may have changed which bag is in each slot.
            atBag = (AT_BAG) ptr_array.lpData[index];
            atBag1 = (AT_BAG) ptr_array.lpData[index1];

            int IndexA = atBag.dwCurrentSize;
            int IndexB = atBag1.dwCurrentSize;

	        // Makes room for both block lists plus three spare slots. For example, 4 and 3 blocks
	        // give a capacity of 10.
	        if(!ResizeBag(ref atBag, (atBag.dwCurrentSize + atBag1.dwCurrentSize) + 3))
                return false;

            for(int i=0; i<IndexB; i++)
            {
                atBag.lpData[i+IndexA] = atBag1.lpData[i];
            }

	        atBag.dwCurrentSize = IndexA + IndexB;
	        atBag.dwBagSize += atBag1.dwBagSize;

            // A null slot marks the bag as merged away; ExpandBagAt refuses to act on it.
            ptr_array.lpData[index1] = null;
            ptr_array.lpData[index] = atBag;

	        return true;
        }

        // function : widens the block at index and sets its bottom
        // return : False if failed
        // params : ptr_bag, index, xLeft, yRight, xRight
        //
	    internal static bool ExtendBlockBounds(ref AT_BAG ptr_bag, int index, int xLeft, int yRight, int xRight)
        {

            if (index >= ptr_bag.dwCurrentSize || ptr_bag.lpData[index].xLeft == -1)
	            return false;

	        ptr_bag.lpData[index].xRight = Math.Max(xRight, ptr_bag.lpData[index].xRight);
	        ptr_bag.lpData[index].xLeft = Math.Min(xLeft, ptr_bag.lpData[index].xLeft);
            // yRight is set directly rather than maximised, so the caller must pass the new bottom
            // row.
            ptr_bag.lpData[index].yRight = yRight;

	        return true;
        }

        // function : merges block index1 into block index
        // return : False if failed true otherwise
        // params : ptr_bag, index, index1
        //
	    internal static bool MergeBlocks(ref AT_BAG ptr_bag, int index, int index1)
        {
	        if(index >= ptr_bag.dwCurrentSize || index1 >= ptr_bag.dwCurrentSize)
		        return false;

	        ptr_bag.lpData[index].xLeft = Math.Min(ptr_bag.lpData[index].xLeft, ptr_bag.lpData[index1].xLeft);
	        ptr_bag.lpData[index].yLeft = Math.Min(ptr_bag.lpData[index].yLeft, ptr_bag.lpData[index1].yLeft);

	        ptr_bag.lpData[index].xRight = Math.Max(ptr_bag.lpData[index].xRight, ptr_bag.lpData[index1].xRight);
	        ptr_bag.lpData[index].yRight = Math.Max(ptr_bag.lpData[index].yRight, ptr_bag.lpData[index1].yRight);

            ptr_bag.dwBagSize--;
	        ptr_bag.lpData[index1].xLeft = -1;

	        return true;
        }

    }
}
