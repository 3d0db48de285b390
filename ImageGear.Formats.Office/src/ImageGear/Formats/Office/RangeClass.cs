/*
 * Holds two integer indexes, Index and IndexRoot, settable by callers; it has no behaviour of its
 * own.
 */
using System;
using System.Security.Cryptography;

namespace ImageGear.Formats.Office
{
    class RangeClass
    {
        private int _index;
        private int _indexRoot;

        public RangeClass()
        {
        }
        public int Index
        {
            get { return _index; }
            set { _index = value; }
        }

        public int IndexRoot
        {
            get { return _indexRoot; }
            set { _indexRoot = value; }
        }
    }
}
