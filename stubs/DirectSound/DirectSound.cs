// Stand-in for Managed DirectX DirectSound (Microsoft.DirectX.DirectSound). The sound device is a
// plain stand-in: a buffer that keeps its play state and position, with no audio output.
namespace Microsoft.DirectX.DirectSound
{
    public enum BufferPlayFlags { Default = 0, Looping = 1 }

    public struct BufferStatus
    {
        public bool Playing;
        public bool Looping;
    }

    public class Buffer
    {
        private readonly byte[] _data;
        private int _position;
        private BufferStatus _status;
        public Buffer(int size) { _data = new byte[size]; }
        public int Size { get { return _data.Length; } }
        public BufferStatus Status { get { return _status; } }
        public int PlayPosition { get { return _position; } }
        public void SetCurrentPosition(int position) { _position = position % (_data.Length == 0 ? 1 : _data.Length); }
        public void Play(int priority, BufferPlayFlags flags)
        {
            _status.Playing = true;
            _status.Looping = flags == BufferPlayFlags.Looping;
        }
        public void Stop() { _status.Playing = false; }
        public void Write(int offset, byte[] data)
        {
            for (int i = 0; i < data.Length; i++) _data[(offset + i) % _data.Length] = data[i];
        }
    }
}
