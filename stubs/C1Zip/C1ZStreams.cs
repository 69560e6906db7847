// Stand-in for the ComponentOne C1Zip streams (C1ZStreamWriter, C1ZStreamReader) as part 004 calls them:
// a zlib stream (RFC 1950: two-byte header, deflate data, Adler-32), deflated through System.IO.Compression.
using System;
using System.IO;
using System.IO.Compression;

namespace C1.C1Zip
{
    /// <summary>
    /// Compresses what is written into the base stream. Every Flush, and the Close, writes the whole
    /// compressed image of what was written so far where the base stream stood at the start.
    /// </summary>
    public class C1ZStreamWriter : Stream
    {
        private readonly Stream _base;
        private readonly long _start;
        /// <summary>
        /// Every written byte is kept in this buffer until Flush or Close. C1Zip's C1ZStreamWriter
        /// instead compresses into the base stream as data comes in. On a base stream that cannot
        /// seek, this stub writes nothing at all until it is closed.
        /// </summary>
        private readonly MemoryStream _data = new MemoryStream();
        private bool _closed;

        public C1ZStreamWriter(Stream baseStream)
        {
            _base = baseStream ?? throw new ArgumentNullException(nameof(baseStream));
            _start = baseStream.CanSeek ? baseStream.Position : -1;
        }

        public Stream BaseStream => _base;
        public override bool CanRead => false;
        public override bool CanSeek => false;
        public override bool CanWrite => !_closed;
        public override long Length => _data.Length;
        public override long Position { get => _data.Length; set => throw new NotSupportedException(); }

        public override void Write(byte[] buffer, int offset, int count)
        {
            if (_closed) throw new ObjectDisposedException(nameof(C1ZStreamWriter));
            _data.Write(buffer, offset, count);
        }

        public override void Flush()
        {
            if (_closed || _start < 0) return;
            WriteCompressed();
        }

        private void WriteCompressed()
        {
            if (_start >= 0) _base.Position = _start;
            _base.WriteByte(0x78);
            _base.WriteByte(0x9C);
            using (var deflate = new DeflateStream(_base, CompressionLevel.Optimal, true))
                _data.WriteTo(deflate);
            uint adler = Adler32(_data.GetBuffer(), (int)_data.Length);
            _base.WriteByte((byte)(adler >> 24));
            _base.WriteByte((byte)(adler >> 16));
            _base.WriteByte((byte)(adler >> 8));
            _base.WriteByte((byte)adler);
            if (_start >= 0) _base.SetLength(_base.Position);
            _base.Flush();
        }

        internal static uint Adler32(byte[] data, int count)
        {
            uint a = 1, b = 0;
            for (int i = 0; i < count; i++)
            {
                a = (a + data[i]) % 65521;
                b = (b + a) % 65521;
            }
            return (b << 16) | a;
        }

        protected override void Dispose(bool disposing)
        {
            if (disposing && !_closed && _base.CanWrite) WriteCompressed();
            _closed = true;
            base.Dispose(disposing);
        }

        public override int Read(byte[] buffer, int offset, int count) => throw new NotSupportedException();
        public override long Seek(long offset, SeekOrigin origin) => throw new NotSupportedException();
        public override void SetLength(long value) => throw new NotSupportedException();
    }

    /// <summary>Reads back what a C1ZStreamWriter wrote: the zlib header, then the inflated data.</summary>
    public class C1ZStreamReader : Stream
    {
        private readonly Stream _base;
        private readonly DeflateStream _inflate;

        public C1ZStreamReader(Stream baseStream)
        {
            _base = baseStream ?? throw new ArgumentNullException(nameof(baseStream));
            int cmf = baseStream.ReadByte(), flg = baseStream.ReadByte();
            if (cmf < 0 || flg < 0 || (cmf & 0x0F) != 8 || ((cmf << 8) | flg) % 31 != 0)
                throw new InvalidDataException("The stream is not a compressed stream.");
            _inflate = new DeflateStream(baseStream, CompressionMode.Decompress, true);
        }

        public Stream BaseStream => _base;
        public override bool CanRead => true;
        public override bool CanSeek => false;
        public override bool CanWrite => false;
        public override long Length => throw new NotSupportedException();
        public override long Position { get => throw new NotSupportedException(); set => throw new NotSupportedException(); }
        public override int Read(byte[] buffer, int offset, int count) => _inflate.Read(buffer, offset, count);
        public override void Flush() { }
        public override long Seek(long offset, SeekOrigin origin) => throw new NotSupportedException();
        public override void SetLength(long value) => throw new NotSupportedException();
        public override void Write(byte[] buffer, int offset, int count) => throw new NotSupportedException();

        protected override void Dispose(bool disposing)
        {
            if (disposing) _inflate.Dispose();
            base.Dispose(disposing);
        }
    }
}
