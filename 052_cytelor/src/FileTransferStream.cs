/*
 * Wraps another stream and passes every call through to it, counting bytes read and written along
 * the way. Seeking and setting Position leave the counters unchanged. Disposing the wrapper also
 * disposes the wrapped stream.
 */
using System;
using System.IO;

namespace cytelor
{
    public class FileTransferStream : Stream
    {
        private readonly Stream stream;
        /// <summary>
        /// Both counters are int, so they hold totals only up to int.MaxValue bytes.
        /// </summary>
        public int BytesRead { get; private set; }
        public int BytesWritten { get; private set; }

        public FileTransferStream(Stream stream)
        {
            if (stream == null)
                throw new ArgumentNullException("stream");

            this.stream = stream;
        }

        #region Stream implementation

        public override bool CanRead
        {
            get { return stream.CanRead; }
        }

        public override bool CanSeek
        {
            get { return stream.CanSeek; }
        }

        public override bool CanWrite
        {
            get { return stream.CanWrite; }
        }

        public override void Flush()
        {
            stream.Flush();
        }

        public override long Length
        {
            get { return stream.Length; }
        }

        public override long Position
        {
            get { return stream.Position; }
            set { stream.Position = value; }
        }

        public override int Read(byte[] buffer, int offset, int count)
        {
            var result = stream.Read(buffer, offset, count);
            // Adds the count actually returned, which can be less than requested and is zero at
            // the end of the stream.
            BytesRead += result;
            return result;
        }

        public override long Seek(long offset, SeekOrigin origin)
        {
            return stream.Seek(offset, origin);
        }

        public override void SetLength(long value)
        {
            stream.SetLength(value);
        }

        public override void Write(byte[] buffer, int offset, int count)
        {
            stream.Write(buffer, offset, count);
            // Adds the requested count, because the inner Write either writes all of it or throws
            // before this line.
            BytesWritten += count;
        }

        protected override void Dispose(bool disposing)
        {
            base.Dispose(disposing);

            if (disposing)
            {
                // The wrapper owns the inner stream and disposes it here, so callers must not keep
                // using that stream afterwards.
                stream.Dispose();
            }
        }

        #endregion
    }
}
