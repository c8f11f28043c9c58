using System;
using System.IO;
using System.Runtime.InteropServices;
using System.Security.Permissions;

namespace evrilix.ListLabel13 {
	/// <summary>
	/// A stream that reads from and writes to a list &amp; label stream.
	/// </summary>
	public class LlMemoryStream:MemoryStream {
		private ILlStream _LlStream;
		private LlMemoryStream() {
		}

		/// <summary>
		/// Initializes a new instance of the <see cref="LlMemoryStream"/> class using the specified arguments.
		/// </summary>
		/// <param name="llStream"></param>
		public LlMemoryStream(ILlStream llStream) {
			_LlStream = llStream;
		}

		/// <summary>
		/// Determines if the current stream supports seeking (always false)
		/// </summary>
		public override bool CanSeek {
			get {
				return false;
			}
		}

		/// <summary>
		/// Reads a block of bytes from the stream and writes the data into a given buffer.
		/// </summary>
		/// <param name="buffer">Receives the data read.</param>
		/// <param name="offset">Determines the position inside the buffer to write to.</param>
		/// <param name="count">Determines the number of bytes to be read.</param>
		/// <returns>The number of bytes actually read.</returns>
		public override int Read(byte[] buffer, int offset, int count) {
			IntPtr pbBuffer = Marshal.AllocHGlobal(count);
			int nReadBytes;
			_LlStream.Read(pbBuffer, count, out nReadBytes);
			Marshal.Copy(pbBuffer, buffer, offset, nReadBytes);
			Marshal.FreeHGlobal(pbBuffer);
			
			return nReadBytes;
		}

		/// <summary>
		/// Reads a byte from this stream.
		/// </summary>
		/// <returns>The byte read, or -1 if no byte could be read.</returns>
		public override int ReadByte() {
			byte[] buffer = new byte[1];

			if(Read(buffer, 0, 1) > 0)
				return buffer[0];
			else
				return -1;
			
		}

		/// <summary>
		/// Writes a block of bytes to the stream.
		/// </summary>
		/// <param name="buffer">An array of bytes. </param>
		/// <param name="offset">The zero-based byte offset in <paramref name="buffer"/> at which to begin copying bytes to the current stream. </param>
		/// <param name="count">The number of bytes to be written to the current stream. </param>
		public override void Write(byte[] buffer, int offset, int count) {
			IntPtr pbBuffer = Marshal.AllocHGlobal(count);
			Marshal.Copy(buffer, offset, pbBuffer, count);
			int nWrittenBytes;
			_LlStream.Write(pbBuffer, count, out nWrittenBytes);
			Marshal.FreeHGlobal(pbBuffer);
		}

		/// <summary>
		/// Writes a byte to the stream at the current position.
		/// </summary>
		/// <param name="value">The byte to write.</param>
		public override void WriteByte(byte value) {
			byte[] buffer = new byte[]{value};
			Write(buffer, 0, 1);
		}
	}
}
