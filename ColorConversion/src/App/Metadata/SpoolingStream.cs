/*
 * Gives read-only, random-access reading over a stream that cannot seek by copying that stream
 * into local storage on a background thread. A DownloadPump thread reads 8 KiB blocks straight
 * into the SpoolStorage memory window and appends them. When the 1 MiB window would overflow, its
 * oldest block moves to a temporary file, so every byte read so far stays reachable. Readers lock
 * the storage object and wait on its events until the wanted offset has arrived or the download
 * has ended. They then copy from the file spool and the window. Writing and setting the length
 * always throw.
 */
using System;
using System.IO;
using System.Net;
using System.Threading;
using System.Runtime.CompilerServices;
using ImageGear.Core;

namespace App.Metadata
{
    internal class SpoolingStream : EndianStream
    {
        private System.IO.Stream baseStream;
        /// <summary>
        /// Absolute read offset in the downloaded data; only ReadByte, ReadMax and Seek change it.
        /// </summary>
        private long position;
        private SpoolStorage storage;
        private DownloadPump pump;
        private byte[] singleByte;
        private bool disposed;
        private bool ownsBaseStream;

        /// <summary>
        /// Bytes the pump asks the base stream for on each read, and also the size of each spill to
        /// the temp file.
        /// </summary>
        private int blockSize = 8192;
        /// <summary>
        /// Size of the in-memory window; with 8 KiB blocks it holds up to 128 blocks before the
        /// oldest one is spilled.
        /// </summary>
        private int memoryCacheSize = 1048576;

        public SpoolingStream (System.IO.Stream ioStream, IGByteOrder byteOrder, bool OwnBaseIO)
            : base (byteOrder)
        {
            storage = new SpoolStorage (memoryCacheSize);
            baseStream = ioStream;
            pump = new DownloadPump (baseStream, storage, blockSize);
            // The pump starts at once, so data keeps arriving while the caller works; only
            // Dispose() asks it to stop.
            pump.Start ();
            singleByte = new byte[1];
            ownsBaseStream = OwnBaseIO;
        }

        ~SpoolingStream ()
        {
        }

        internal override void Truncate ()
        {
            // Seeking to 0 never waits, because offset 0 is always within the downloaded data.
            Seek (0, IGSeekOrigin.BEGIN);
            baseStream.SetLength (0);
        }

        public override Stream BaseIO
        {
            get
            {
                if (disposed) 
                {
                    throw new ObjectDisposedException (GetType ().ToString ());
                }
                // Flush does nothing here, so the base stream is returned as it is, and the pump
                // may still be reading from it.
                Flush ();
                return baseStream;
            }
        }

        public override long Position
        {
            get
            {
                return position;
            }

            set
            {
                Seek (value, IGSeekOrigin.BEGIN);
            }
        }

        /// <summary>
        /// Writes are refused, so nothing is ever buffered that would need flushing.
        /// </summary>
        public override void Flush ()
        {
        }

        public override void Write (byte[] buffer, int offset, int quantity)
        {
            ImGearException.ThrowError (ImGearErrorCodes.INVALID_TYPE,
                "Writing is not supported on non-seekable streams");
        }

        public override long Length
        {
            get
            {
                if (disposed)
                {
                    throw new ObjectDisposedException (GetType ().ToString ());
                }
                // Blocks until the pump reaches the end of input, so the value is the full length
                // and not just what has arrived so far.
                storage.WaitUntilDone ();
                return storage.DataLength;
            }

            set
            {
                ImGearException.ThrowError (ImGearErrorCodes.INVALID_TYPE,
                    "Writing is not supported on non-seekable streams");
            }
        }
        
		public override bool CheckLength (long length)
		{
            if (disposed) 
            {
                throw new ObjectDisposedException (GetType ().ToString ());
            }

			// If data already exists past length, the answer comes without any waiting.
			if (storage.DataLength >= length)
			{
				return true;
			}
			// Otherwise waits for the data; a clamped result below length means the input ended
			// first. For example, a 100-byte input checked against 150 yields 100 and returns
			// false.
			long actualLength = EndOfStream (length);
			if (actualLength == length)
			{
				return true;
			}
			return false;
		}

		/// <summary>
		/// An offset counts as available once it lies within the downloaded data, or once the
		/// download has ended and nothing more can arrive.
		/// </summary>
		private bool IsAvailable (long offset)
		{
			if (offset <= storage.DataLength)
			{
				return true;
			}
			if (storage.Done)
			{
				return true;
			}
			return false;
		}

		/// <summary>
		/// Runs only after IsAvailable has passed. Past the end of a finished download it returns
		/// the data length, so offset 150 on 100 bytes gives 100. The throw covers an offset that
		/// is still pending.
		/// </summary>
		private long ClampToAvailable (long offset)
		{
			if (offset <= storage.DataLength)
			{
				return offset;
			}
			if (storage.Done)
			{
				return storage.DataLength;
			}
			ImGearException.ThrowError (ImGearErrorCodes.INTERNAL_FAILURE, "Trying to truncate quantity when file is not downloaded");
			return 0;
		}

		/// <summary>
		/// Blocks until offset is reachable and returns it, or returns the true end if the input
		/// stops earlier. Each Append sets the auto-reset dataArrived event, which releases one
		/// waiter per block, and the loop rechecks after every wake.
		/// </summary>
		private long EndOfStream (long offset)
		{
			if (offset < 0)
			{
				ImGearException.ThrowError (ImGearErrorCodes.PARAMETER_HAS_INVALID_VALUE);
			}
			bool available = IsAvailable (offset);
			while (!available)
			{
				storage.WaitForData ();
				available = IsAvailable (offset);
			}
			return ClampToAvailable (offset);
		}

		public override byte ReadByte ()
		{
			if (disposed) 
			{
				throw new ObjectDisposedException (GetType ().ToString ());
			}
            // Only while nothing has spilled does a window index equal an absolute offset, so the
            // array can be indexed by position directly; otherwise the general Read path below
            // handles the byte.
            lock (storage)
            {
                if ( !storage.SpoolIsUsed && position + 1 <= storage.DataLength)
                {
				    return storage.Buffer[position++];
			    }
            }
			Read (singleByte, 0, 1);
			return singleByte[0];
		}

		public override void Read (byte[] buffer, int offset, int quantity)
		{
            if (disposed) 
            {
                throw new ObjectDisposedException (GetType ().ToString ());
            }
			// ReadMax stops at the end of input, so a short count means the stream ended. Read
			// turns that into EndOfStreamException after position has already moved past the bytes
			// that were copied.
			int actualQuantity = ReadMax (buffer, offset, quantity);
			if (actualQuantity < quantity)
			{
				throw new System.IO.EndOfStreamException ();
			}
		}

		public override int ReadMax (byte[] buffer, int offset, int quantity)
		{
            if (disposed) 
            {
                throw new ObjectDisposedException (GetType ().ToString ());
            }
			if (quantity < 0)
			{
				ImGearException.ThrowError (ImGearErrorCodes.PARAMETER_HAS_INVALID_VALUE);
			}
			// Exclusive absolute end of the request; for example, position 10 with quantity 4
			// gives 14.
			long end = position + quantity;
            // The same no-spill fast path as ReadByte. It is taken under the lock, so the pump
            // cannot spill the window between the check and the copy.
            lock (storage)
            {
                if (!storage.SpoolIsUsed && end <= storage.DataLength)
                {
				    System.Array.Copy (storage.Buffer, (int) position, buffer, offset, quantity);
				    position += quantity;
				    return quantity;
			    }
            }
			// Waits for data up to end, clamped to the real length. For example, with position 90,
			// quantity 20 and 100 bytes in total, available is 100 and actualQuantity is 10; at
			// the very end it is 0.
			long available = EndOfStream (end);
            int actualQuantity = (int) (available - position);
            lock (storage) 
            {
			    // The lock keeps a spill from shifting the window while bytes are being copied out
			    // of it.
			    storage.ReadFromStorage (position, buffer, offset, actualQuantity);
            }
		    position += actualQuantity;
		    return actualQuantity;
		}

		public override long Seek (long offset, IGSeekOrigin origin)
		{
            if (disposed) 
            {
                throw new ObjectDisposedException (GetType ().ToString ());
            }
			// END needs Length, so seeking from the end waits for the whole download. The target
			// is clamped to the data length, so seeking past the end lands on the end, and a
			// negative target throws.
			long target = origin == IGSeekOrigin.END ? this.Length + offset : (origin == IGSeekOrigin.CURRENT ? position + offset : offset);
			position = EndOfStream (target);
			return position;
        }

        /// <summary>
        /// The pump thread is asked to stop here; it ends before its next block once the storage
        /// is disposed.
        /// </summary>
        protected override void Dispose (bool disposing)
        {
            if (!disposed)
			{
				try
				{
                    if (disposing) 
                    {
                        pump.Stop ();
                        // The base stream is closed only when this wrapper owns it. If a read the
                        // pump is blocked in then throws IOException or ObjectDisposedException,
                        // the pump treats that as end of input.
                        if (ownsBaseStream && baseStream != null) 
                        {
                            baseStream.Close ();
                        }
                        baseStream = null;
				        if (storage != null) 
                        {
                            // Disposing under the lock keeps it from overlapping any reader or
                            // pump step that is inside a locked section.
                            lock (storage)
                            {
					            storage.Dispose ();
                            }
				        }
                    }
                    disposed = true;
                }
                finally 
                {
                    // Placed in finally so the base class drops its scratch array even if closing
                    // the base stream throws.
                    base.Dispose (disposing);
                }
            }
		}

		private void FlushStorage ()
		{
			storage.Flush2 ();
		}

        //================================================
        //  Обертка стандартных потоков в бинарных потоках ImGear

        // Кэширующее хранилище с возможностью последующего спула в другой поток
        private class SpoolStorage : System.IDisposable 
        {
            private MemoryCache memoryCache;
            private FileSpool fileSpool;
            /// <summary>
            /// Set by each Append; as an auto-reset event it wakes one waiting reader per set.
            /// </summary>
            private AutoResetEvent dataArrived;
            /// <summary>
            /// Set when Done is assigned and stays set, so every later WaitUntilDone returns at
            /// once.
            /// </summary>
            private ManualResetEvent completed;
            private bool done;
            /// <summary>
            /// Total bytes appended since the start, including spilled ones; it equals the window's
            /// start offset plus the window's length.
            /// </summary>
            private long dataLength;
            private bool disposed;

			public SpoolStorage (int memoryCacheSize)
			{
				memoryCache = new MemoryCache (memoryCacheSize);
				fileSpool = new FileSpool ();
				dataArrived = new AutoResetEvent (false);
				completed = new ManualResetEvent (false);
			}

			~SpoolStorage ()
			{
				DisposeCore (false);
			}

            public void Dispose ()
            {
                DisposeCore (true);
                System.GC.SuppressFinalize (this);
            }
            
            /// <summary>
            /// Only the file spool is released, and only on the Dispose path; the finalizer path
            /// just marks the storage as disposed.
            /// </summary>
            private void DisposeCore (bool disposing)
            {         
                if (!disposed)   
                {       
                    if (disposing) 
                    {
                        if (fileSpool != null) 
                        {
                            fileSpool.Dispose ();
                        }
                        fileSpool = null;
                    }
                }
                disposed = true;	
            }
			
			public long DataLength
			{
				get
				{
					return dataLength;
				}
			}

			public void WaitForData ()
			{
				dataArrived.WaitOne ();
			}

			public void WaitUntilDone ()
			{
				if (done)
				{
					return;
				}
				completed.WaitOne ();
			}
			
			public bool Done
			{
				get
				{
					return done;
				}

				set
				{
					done = value;
					// The event is set whatever value is assigned; the pump only ever assigns
					// true.
					completed.Set();
				}
			}

			/// <summary>
			/// Bytes before the window start live in the temp file, so they are read from the spool
			/// first and the rest comes from the window. For example, with the window starting at
			/// 8192, a 100-byte read at 8150 takes 42 bytes from the file, which ends at 8192, and
			/// 58 bytes from window index 0.
			/// </summary>
			public void ReadFromStorage (long startOffset, byte[] readBuffer, int bufferOffset, int quantityToRead)
			{
				int fromSpool = 0;
				if (startOffset < memoryCache.StartOffset)
				{
					fromSpool = fileSpool.ReadSpool (startOffset, readBuffer, bufferOffset, quantityToRead);
				}
				int fromCache = 0;
				if (fromSpool < quantityToRead)
				{
					fromCache = memoryCache.ReadCache ((long) ((int) startOffset + fromSpool), readBuffer, bufferOffset + fromSpool, quantityToRead - fromSpool);
				}
				int total = fromSpool + fromCache;
				// Callers wait for the data before reading, so a short total is reported as an
				// internal failure.
				if (total < quantityToRead)
				{
					ImGearException.ThrowError (ImGearErrorCodes.INTERNAL_FAILURE);
				}
			}
			
			/// <summary>
			/// The live window array itself, not a copy. The pump reads into it and the fast paths
			/// index it, and spills move data inside this same array.
			/// </summary>
			public byte[] Buffer
			{
				get
				{
					return memoryCache.Buffer;
				}
			}

			/// <summary>
			/// The pump calls this under the lock before each read. HasRoomFor returns true when
			/// one more block would not fit, and then the oldest block goes to the temp file. For
			/// example, with 1,044,480 bytes held, adding 8,192 would pass 1,048,576, so 8,192
			/// bytes spill, leaving 1,036,288 held and the window start 8,192 higher. The return
			/// value is the array index where the next read lands.
			/// </summary>
			public int PrepareSpace (int actualBlockSize)
			{
			    if (memoryCache.HasRoomFor (actualBlockSize))
			    {
				    memoryCache.SpillTo (fileSpool.StoreStream, actualBlockSize);
			    }
			    return memoryCache.DataLength;
			}

			/// <summary>
			/// Counts bytes the pump has already placed in the array at PrepareSpace's index. A
			/// count of 0 still signals dataArrived, so waiting readers recheck.
			/// </summary>
			public void Append (int count)
			{
			    memoryCache.Extend (count);
			    dataLength += count;
			    dataArrived.Set ();
			}
			
			public bool SpoolIsUsed
			{
				get
				{
					// True once any block has spilled, because the window then no longer starts at
					// offset 0.
					return memoryCache.StartOffset > 0 ? true : false;
				}
			}

            public void Flush2 ()
            {
            }

            //  Окно в непрерывный байтовый массив на основе циклического буфера
            private class MemoryCache 
            {
				private byte[] cache;
				/// <summary>
				/// Bytes held in the window, starting at cache[0].
				/// </summary>
				private int dataLength;
				/// <summary>
				/// Absolute stream offset of cache[0]; it grows by one block with each spill.
				/// </summary>
				private long startOffset;

				public MemoryCache (int CacheSize) 
				{
					cache = new byte[CacheSize];
				}

				public int DataLength
				{
					get
					{
						return dataLength;
					}
				}

				/// <summary>
				/// Converts the absolute offset to a window index and copies as much as the window
				/// holds from there; it returns 0 when the offset is at or past the window's end.
				/// </summary>
				public int ReadCache (long startOffset, byte[] readBuffer, int bufferOffset, int quantityToRead)
				{
					long storeStart = startOffset - this.startOffset;
					int count = (int) System.Math.Min (this.dataLength - storeStart, (long) quantityToRead);
					if (count <= 0)
					{
						return 0;
					}
					System.Array.Copy(cache, (int) storeStart, readBuffer, bufferOffset, count);
					return count;
				}
				
				public byte[] Buffer
				{
					get
					{
						return cache;
					}
				}

				public long StartOffset
				{
					get
					{
						return startOffset;
					}
				}

				/// <summary>
				/// Writes the first block to the temp file and shifts the remaining bytes down to
				/// index 0, so the window always begins at the start of the array.
				/// </summary>
				public void SpillTo (System.IO.Stream target, int actualBlockSize)
				{
					target.Write (cache, 0, actualBlockSize);
					System.Array.Copy (cache, actualBlockSize, cache, 0, this.dataLength - actualBlockSize);
					dataLength -= actualBlockSize;
					startOffset += actualBlockSize;
				}

				/// <summary>
				/// Returns true when newSize more bytes would exceed the array, which is the case
				/// in which PrepareSpace spills.
				/// </summary>
				public bool HasRoomFor (int newSize)
				{
					if (dataLength + newSize > cache.Length)
					{
						return true;
					}
					return false;
				}

				public void Extend (int count)
				{
					dataLength += count;
				}
			}

            // Периодически сохраняемая копия буфера MemoryCache 
			private class FileSpool : System.IDisposable
			{
				/// <summary>
				/// Null until the first spill creates the temp file, and cleared again after the
				/// file is deleted on disposal.
				/// </summary>
				private string tempFileName;
				private System.IO.Stream writeStream;
				/// <summary>
				/// A separate read handle on the same file, opened on the first spool read.
				/// </summary>
				private System.IO.Stream readStream;
				private bool disposed;

				public FileSpool ()
				{
				}


				~FileSpool ()
				{
					DisposeCore (false);
				}

                public void Dispose ()
                {
                    DisposeCore (true);
                    System.GC.SuppressFinalize (this);
                }
                
                /// <summary>
                /// The body ignores disposing, so the finalizer also closes both handles and
                /// deletes the temp file.
                /// </summary>
                protected void DisposeCore (bool disposing)
                {
                    if (!disposed)   
                    {     
						if (writeStream != null)
						{
							writeStream.Close ();
						}
						writeStream = null;
						if (readStream != null)
						{
							readStream.Close ();
						}
						readStream = null;
						if (tempFileName != null)
						{
							System.IO.File.Delete (tempFileName);
						}
                        tempFileName = null;
					}
					disposed = true;	
				}

				/// <summary>
				/// Pushes bytes still buffered in the write handle to the file so the read handle
				/// can see them.
				/// </summary>
				public void FlushWrites ()
				{
					if (disposed)
					{
						throw new ObjectDisposedException (GetType().ToString());
					}
					if (writeStream != null)
					{
						writeStream.Flush ();
					}
				}

				/// <summary>
				/// False before any spill; afterwards true once the temp file holds more than the
				/// given number of bytes.
				/// </summary>
				public bool HasBytesBeyond (int actualBlockSize)
				{
					if (disposed)
					{
						throw new System.ObjectDisposedException (GetType().ToString());
					}
					if (writeStream == null)
					{
						return false;
					}
					return writeStream.Length > actualBlockSize;
				}

				public int ReadSpool (long startOffset, byte[] readBuffer, int bufferOffset, int quantityToRead)
				{
					if (disposed)
					{
						throw new System.ObjectDisposedException (GetType().ToString());
					}
					if (readStream == null)
					{
						// FileShare.ReadWrite is needed because the write handle already has the
						// file open for writing.
						readStream = new System.IO.FileStream (tempFileName, System.IO.FileMode.Open, System.IO.FileAccess.Read, System.IO.FileShare.ReadWrite);
					}
					// When the file looks shorter than the requested range, recent spills may
					// still sit in the writer's buffer, so they are flushed first.
					if (readStream.Length < (startOffset + (long) quantityToRead))
					{
						FlushWrites ();
					}
					readStream.Seek (startOffset, System.IO.SeekOrigin.Begin);
					int count = readStream.Read (readBuffer, bufferOffset, quantityToRead);
					return count;
				}

				/// <summary>
				/// The temp file is created on first use, which is the first spill, and its write
				/// handle lets other handles only read it.
				/// </summary>
				public System.IO.Stream StoreStream
				{
					get
					{
						if (disposed)
						{
							throw new System.ObjectDisposedException (GetType().ToString());
						}
						if (writeStream == null)
						{
							tempFileName = System.IO.Path.GetTempFileName ();
							writeStream = new System.IO.FileStream (tempFileName, System.IO.FileMode.Create, System.IO.FileAccess.ReadWrite, System.IO.FileShare.Read);
						}
						return writeStream;
					}
				}
            }
		}


		// Загрузчик данных из базового потока в буфер SpoolStorage
		private class DownloadPump
		{
			private System.IO.Stream baseStream;
			private int blockSize;
			private long totalRead;
			private System.Threading.Thread thread;
			private SpoolStorage storage;
			/// <summary>
			/// Volatile so the loop sees the flag that Stop sets from another thread.
			/// </summary>
			private volatile bool stopRequested;

			public void Stop ()
			{
				stopRequested = true;
			}

			public DownloadPump (System.IO.Stream baseIO, SpoolStorage storage, int blockSize) 
			{
				baseStream = baseIO;
				this.storage = storage;
				this.blockSize = blockSize;
				// The thread is created here but runs only after Start.
				thread = new System.Threading.Thread (new System.Threading.ThreadStart (this.Run));
			}

			public void Start ()
			{
				thread.Start ();
			}

			/// <summary>
			/// Each pass checks for stop and makes room under the lock, reads one block outside the
			/// lock, and then records it under the lock again. Keeping the base stream read outside
			/// the lock lets readers copy already downloaded data while the pump waits on input.
			/// </summary>
			private void Run ()
			{
				int bytesRead = 0;
				// Fetched once; spills shift data inside this same array, so the reference stays
				// valid.
				byte[] buffer = storage.Buffer;
				bool finished = false;
				while (!finished)
				{
                    int actualBlockSize;
                    lock (storage) 
                    {
                        if (stopRequested)
                        {
                            break;
                        }
					    actualBlockSize = storage.PrepareSpace (blockSize);
                    }
					try
					{
						// Fills array positions at and after the held bytes, which readers do not
						// touch until Append counts them.
						bytesRead = baseStream.Read (buffer, actualBlockSize, blockSize);
					}
					catch (WebException exception)
					{
						// A closed connection counts as a normal end of stream; any other web
						// error also ends the download and marks the storage done.
						if (exception.Status == WebExceptionStatus.ConnectionClosed)
						{
							bytesRead = 0;
						}
						else
						{
							bytesRead = 0;
						}
					}
					catch (System.IO.IOException)
					{
						bytesRead = 0;
					}
					catch (ObjectDisposedException)
					{
						bytesRead = 0;
					}
                    lock (storage) 
                    {
                        // A 0-byte read means end of input. It is still appended so that waiting
                        // readers wake, and Done is set in the same locked block.
                        storage.Append (bytesRead);
					    if (bytesRead == 0)
					    {
						    finished = true;
						    storage.Done = true;
					    }
					    else
					    {
						    totalRead += bytesRead;
					    }
                    }
				}
			}
		}
    }
}
