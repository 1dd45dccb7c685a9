// Stands in for WaveLib (waveIn/waveOut audio): there is no sound device here. The recorder hands over silence
// and the player asks its filler for data (and drops it), each one buffer at a time at the format's rate.
// FifoStream is a real first-in first-out byte stream.
using System;
using System.IO;
using System.Runtime.InteropServices;
using System.Threading;

namespace WaveLib
{
    public delegate void BufferFillEventHandler(IntPtr data, int size);
    public delegate void BufferDoneEventHandler(IntPtr data, int size);

    public class WaveFormat
    {
        public int nSamplesPerSec, wBitsPerSample, nChannels;

        public WaveFormat(int rate, int bits, int channels)
        {
            nSamplesPerSec = rate;
            wBitsPerSample = bits;
            nChannels = channels;
        }
    }

    /// <summary>Calls back with one buffer of bufferSize bytes every time such a buffer would have played.</summary>
    public abstract class WaveDevice : IDisposable
    {
        private volatile bool mStop;
        private readonly Thread mThread;

        protected WaveDevice(WaveFormat format, int bufferSize, Action<IntPtr, int> callback)
        {
            var interval = Math.Max(1, bufferSize * 1000 / Math.Max(1, format.nSamplesPerSec * format.nChannels * format.wBitsPerSample / 8));
            mThread = new Thread(() =>
            {
                var buffer = Marshal.AllocHGlobal(bufferSize);
                try
                {
                    while (!mStop)
                    {
                        Marshal.Copy(new byte[bufferSize], 0, buffer, bufferSize);
                        callback(buffer, bufferSize);
                        Thread.Sleep(interval);
                    }
                }
                finally { Marshal.FreeHGlobal(buffer); }
            }) { IsBackground = true };
            mThread.Start();
        }

        public void Dispose()
        {
            mStop = true;
            if (mThread != Thread.CurrentThread) mThread.Join(1000);
        }
    }

    public class WaveOutPlayer : WaveDevice
    {
        /// <summary>
        /// The device number and buffer count are ignored, and whatever fillProc writes into each
        /// buffer is dropped. WaveLib instead opens that waveOut device with bufferCount buffers
        /// and plays them.
        /// </summary>
        public WaveOutPlayer(int device, WaveFormat format, int bufferSize, int bufferCount, BufferFillEventHandler fillProc)
            : base(format, bufferSize, (data, size) => fillProc(data, size)) { }
    }

    public class WaveInRecorder : WaveDevice
    {
        /// <summary>
        /// The device number and buffer count are ignored, and doneProc only ever gets zeroed
        /// buffers. WaveLib instead records from that waveIn device.
        /// </summary>
        public WaveInRecorder(int device, WaveFormat format, int bufferSize, int bufferCount, BufferDoneEventHandler doneProc)
            : base(format, bufferSize, (data, size) => doneProc(data, size)) { }
    }

    /// <summary>Bytes written are read back in the same order; Flush drops what is held.</summary>
    public class FifoStream : Stream
    {
        private byte[] mBuffer = new byte[0];
        private int mStart, mCount;

        public override long Length { get { lock (this) return mCount; } }

        public override void Write(byte[] buffer, int offset, int count)
        {
            lock (this)
            {
                if (mStart + mCount + count > mBuffer.Length)
                {
                    var grown = new byte[mCount + count > mBuffer.Length ? (mCount + count) * 2 : mBuffer.Length];
                    Buffer.BlockCopy(mBuffer, mStart, grown, 0, mCount);
                    mBuffer = grown;
                    mStart = 0;
                }
                Buffer.BlockCopy(buffer, offset, mBuffer, mStart + mCount, count);
                mCount += count;
            }
        }

        public override int Read(byte[] buffer, int offset, int count)
        {
            lock (this)
            {
                count = Math.Min(count, mCount);
                Buffer.BlockCopy(mBuffer, mStart, buffer, offset, count);
                mStart += count;
                mCount -= count;
                if (mCount == 0) mStart = 0;
                return count;
            }
        }

        public override void Flush()
        {
            lock (this) mStart = mCount = 0;
        }

        public override bool CanRead => true;
        public override bool CanSeek => false;
        public override bool CanWrite => true;
        public override long Position { get => 0; set => throw new NotSupportedException(); }
        public override long Seek(long offset, SeekOrigin origin) => throw new NotSupportedException();
        public override void SetLength(long value) => throw new NotSupportedException();
    }
}
