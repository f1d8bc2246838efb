// Stand-in for the outside DirectXWrapper.Player (streams PCM into a DirectSound buffer). It writes
// the added PCM into the stand-in DirectSound buffer; the device itself is a plain stand-in.
using System;
using Microsoft.DirectX.DirectSound;

namespace DirectXWrapper
{
    public class Player : IDisposable
    {
        private readonly Microsoft.DirectX.DirectSound.Buffer _buffer;
        private int _writePos;
        public object playbackBuffer { get { return _buffer; } }
        public bool IsDisposed { get; private set; }
        /// <summary>The segment the caller restarts from; the stand-in buffer keeps no segments of its own.</summary>
        public int iStart;

        public Player(int bitsPerSample, int channels, int sampleRate, IntPtr owner)
        {
            // one second of audio
            _buffer = new Microsoft.DirectX.DirectSound.Buffer(sampleRate * channels * bitsPerSample / 8);
        }

        /// <summary>Writes data (PCM) into the ring buffer; when bClear, data is emptied afterwards.</summary>
        public void Add(byte[] data, bool bClear, int startSegment)
        {
            if (data == null || data.Length == 0) return;
            _buffer.Write(_writePos, data);
            _writePos = (_writePos + data.Length) % _buffer.Size;
            if (bClear) Array.Clear(data, 0, data.Length);
        }

        public void Play() { _buffer.Play(0, BufferPlayFlags.Looping); }
        public void Pause() { _buffer.Stop(); }
        public void Dispose() { _buffer.Stop(); IsDisposed = true; }
    }
}
