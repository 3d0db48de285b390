/*
 * Read-only collection view over one message set's validation error settings, with each setting
 * fetched from MVMessageSetImpl by error code on every access and nothing cached. The CopyTo
 * overloads fill positions from code 1001 up to 1001 + Count - 1, while the indexer and the
 * enumerator work over the span from ErrorCode.MinErrorCode to MaxErrorCode.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using Dravonix.Symphonia3;

namespace Dravonix.Symphonia3.MetaElements
{
	public sealed class MVValidationErrorSettingCollection : ICollection
	{
		private MVMessageSetImpl msgSet;

		internal MVValidationErrorSettingCollection(MVMessageSetImpl msgSet)
		{
			this.msgSet = msgSet;
		}

		public bool IsSynchronized
		{
			get
			{
				return true;
			}
		}

		public int Count
		{
			get
			{
				// The count is fixed and not taken from the message set.
				return 53;
			}
		}

		public void CopyTo(Array array, int index)
		{
			if (array == null)
			{
				throw new ArgumentNullException("array", "array is null");
			}

			if (index < 0)
			{
				throw new ArgumentOutOfRangeException("index", index,
				  "index is less than zero: " + index.ToString());
			}

			if (array.Rank != 1)
			{
				throw new ArgumentException("array",
				  "array is multidimensional");
			}

			if (index >= array.Length)
			{
				throw new ArgumentException("index",
				  "index is equal to or greater than the length of the array: " +
				  index.ToString() + " vs " + array.Length.ToString());
			}

			// Needs Count free slots from index on: with an array of 60, index 5 leaves 55 slots,
			// which passes, while index 10 leaves 50 and throws.
			if (Count > (array.Length - index))
			{
				throw new ArgumentException("array",
				  "There is insufficient space in the array to copy this " +
				  "collection: " + (array.Length - index).ToString() + " vs " +
				  Count.ToString());
			}

			int limit, i;
			for (limit = Count, i = 0; i < limit; i++)
			{
				// Position index + i receives the setting for code 1001 + i.
				array.SetValue(msgSet.GetValidationErrorSettingForErrorNumber((ErrorCode) (1001 + i)), index + i);
			}
		}

        /// <summary>
        /// Same checks as the Array overload, minus the rank check, since a typed array is always
        /// one-dimensional.
        /// </summary>
        public void CopyTo(IMVValidationErrorSetting[] array, int index)
        {
            if (array == null)
            {
                throw new ArgumentNullException("array", "array is null");
            }

            if (index < 0)
            {
                throw new ArgumentOutOfRangeException("index", index,
                  "index is less than zero: " + index.ToString());
            }

            if (index >= array.Length)
            {
                throw new ArgumentException("index",
                  "index is equal to or greater than the length of the array: " +
                  index.ToString() + " vs " + array.Length.ToString());
            }

            if (Count > (array.Length - index))
            {
                throw new ArgumentException("array",
                  "There is insufficient space in the array to copy this " +
                  "collection: " + (array.Length - index).ToString() + " vs " +
                  Count.ToString());
            }

            int limit, i;
            for (limit = Count, i = 0; i < limit; i++)
            {
                array[index + i] = msgSet.GetValidationErrorSettingForErrorNumber((ErrorCode)(1001 + i));
            }
        }

        public object SyncRoot
		{
			get
			{
				return this;
			}
		}

		public IEnumerator GetEnumerator()
		{
			// Each call returns a fresh enumerator that starts before the first code.
			return new MVValidationErrorSettingCollectionEnumerator(msgSet);
		}

		public IMVValidationErrorSetting this[ErrorCode errorNumber]
		{
			get
			{
				// Only codes within the enum span from MinErrorCode to
				// MaxErrorCode are accepted; codes on either side throw.
				if (errorNumber < ErrorCode.MinErrorCode)
				{
					throw new ArgumentException("errorNumber", "Specified separator is invalid");
				}

				if (errorNumber > ErrorCode.MaxErrorCode)
				{
					throw new ArgumentException("errorNumber", "Specified separator is invalid");
				}

				return msgSet.GetValidationErrorSettingForErrorNumber(errorNumber);
			}
		}

		private sealed class MVValidationErrorSettingCollectionEnumerator : IEnumerator
		{
			private MVMessageSetImpl msgSet;

			internal MVValidationErrorSettingCollectionEnumerator(MVMessageSetImpl msgSet)
			{
				this.msgSet = msgSet;
				// Starting one below MinErrorCode makes the first MoveNext land exactly on
				// MinErrorCode.
				this.code = ErrorCode.MinErrorCode - 1;
			}

			private ErrorCode code;

			public void Reset()
			{
				code = ErrorCode.MinErrorCode - 1;
			}

			public object Current
			{
				get
				{
					if (code < ErrorCode.MinErrorCode)
					{
						throw new InvalidOperationException("Enumerator is before first element - call MoveNext()");
					}

					if (code > ErrorCode.MaxErrorCode)
					{
						throw new InvalidOperationException("Enumerator is after last element - call Reset()");
					}

					return msgSet.GetValidationErrorSettingForErrorNumber(code);
				}
			}

			public bool MoveNext()
			{
				// code keeps advancing even past the end, so Current then throws until Reset is
				// called.
				return ((++code) <= ErrorCode.MaxErrorCode);
			}
		}
	}
}
