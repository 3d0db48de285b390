namespace Dravonix.Symphonia3.Serialization {
	using System;
	using System.IO;
	using System.Runtime.Serialization;
	using System.Runtime.Serialization.Formatters.Binary;

	using Dravonix.Symphonia3.MessageComponents;

	/// <summary>This class serializes segments to disk to reduce memory usage when parsing millions of messages, one segment at a time</summary>
	internal sealed class SegmentSerializer : IDisposable {
		/// <summary>Default number of segments to cache in memory</summary>
		internal static readonly int DEFAULT_CACHE_SEGMENT_COUNT = 100000;

		/// <summary>This object represents the actual file on disk</summary>
		private FileInfo tempFile;

		/// <summary>Connection to the file on disk</summary>
		private FileStream file;

		/// <summary>The most recently used segments</summary>
		private SegmentImplBase[] recentSegments;

		/// <summary>Index into the \c recentSegments array</summary>
		private int recentSegmentsIndex;

		/// <summary>Serialization formatter</summary>
		private IFormatter formatter;

		/// <summary>Constructor</summary>
		internal SegmentSerializer( int size ) {
			// The size fixes how many segments stay in memory; a size of zero makes the first
			// SetSegmentRecentlyModified call fail on an empty array.
			recentSegments = new SegmentImplBase[size];
			formatter = new BinaryFormatter();
		}

		/// <summary>Deconstructor, to make sure object is disposed</summary>
		~SegmentSerializer() {
			// Called only from the finalizer, so the temp file is still closed and deleted when
			// Dispose was never called.
			Dispose( false );
		}

		/// <summary>Creates a temp file on disk to store uncached segments in</summary>
		private void CreateTempFile() {
			// GetTempFileName creates an empty file, so OpenOrCreate opens that existing file;
			// other processes may read it but not write.
			tempFile = new FileInfo( Path.GetTempFileName() );
			file = new FileStream( tempFile.FullName, FileMode.OpenOrCreate, FileAccess.ReadWrite, FileShare.Read );
		}

		/// <summary>Gets the real segment from a token.  The segment might be in entirely in RAM or the other extreme is entirely on the disk.  This method is called lazily when needed (as opposed to at parse-time, when it can't be called.</summary>
		internal SegmentImplBase GetSegment( SegmentToken token, IPostLoadSegmentUpdater updater, int index ) {
			SegmentImplBase segment = token.Segment;
			// A token without an in-memory segment means it was evicted and written out; its
			// Offset locates the serialized bytes.
			if( segment == null ) {
				if( file == null ) {
					CreateTempFile();
				}

				file.Seek( token.Offset, SeekOrigin.Begin );
				segment = (SegmentImplBase) formatter.Deserialize( file );

				// The token is reattached after deserialization so a later eviction can record its
				// new offset on the same token.
				segment.Token = token;
				SetSegmentRecentlyModified( segment );

				updater.UpdateSegment( segment, index );
			}
			return segment;
		}

		/// <summary>Writes a segment to disk by serialization</summary>
		private void WriteSegment( SegmentImplBase segment ) {
			if( file == null ) {
				CreateTempFile();
			}

			// Segments are always appended, so an evicted segment written again takes new space
			// and the token points at the newest copy.
			file.Seek( 0, SeekOrigin.End );
			long offset = file.Position;
			formatter.Serialize( file, segment );

			segment.Token.Offset = offset;
			segment.Token.Segment = null;
		}
		
		/// <summary>Each time a segment is read or created, it is marked so we can track it so that the most recently used objects are stored in RAM - this speeds up performance</summary>
		internal void SetSegmentRecentlyModified( SegmentImplBase segment ) {
			segment.Token.Segment = segment;
			// Marking the segment just stored is a no-op, so repeated touches do not evict other
			// segments; the check is skipped at index zero, so a wrap-around repeat is stored
			// again.
			if( recentSegmentsIndex != 0 && recentSegments[recentSegmentsIndex - 1] == segment ) {
				return;
			}
			
			// The ring slot about to be reused holds the oldest segment, which is written to disk
			// before being replaced.
			if( recentSegments[recentSegmentsIndex] != null && recentSegments[recentSegmentsIndex].Token.Segment == recentSegments[recentSegmentsIndex] ) {
				WriteSegment( recentSegments[recentSegmentsIndex] );
			}

			recentSegments[recentSegmentsIndex++] = segment;
			// Wraps the index, so the buffer acts as a fixed-size ring of recent segments.
			if( recentSegmentsIndex == recentSegments.Length ) {
				recentSegmentsIndex = 0;
			}
		}

		/// <summary>Dispose method</summary>
		public void Dispose() {
			Dispose( true );
			GC.SuppressFinalize( this );
		}
		
		/// <summary>Dispose method</summary>
		private void Dispose( bool disposing ) {
			// Close and delete errors are swallowed so disposal, including from the finalizer,
			// never throws an IOException.
			if( file != null ) {
				try {
					file.Close();
				} catch( IOException ) {
				}
				file = null;
			}

			if( tempFile != null ) {
				try {
					// tempFile is cleared only after a successful delete, so a failed delete can
					// be retried on a later Dispose call.
					tempFile.Delete();
					tempFile = null;
				} catch( IOException ) {
				}
			}
		}
	} // class SegmentSerializer
} // namespace Dravonix.Symphonia3.Serialization
