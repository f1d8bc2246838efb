// Stand-in for the outside NorvivexMediaPlayer control (a renderer). Play(path) takes the file,
// shows its name and tries the system sound player for .wav files; it lets 017's code run.
using System;
using System.IO;
using System.Windows.Forms;

namespace NorvivexMediaPlayer
{
    public class UCMain : UserControl
    {
        private readonly Label _label = new Label { Dock = DockStyle.Fill };
        private System.Media.SoundPlayer _player;
        public string CurrentFile { get; private set; }
        public event Action<string> PlayStarted;

        public UCMain() { Controls.Add(_label); }

        public void Play(string path)
        {
            CurrentFile = path;
            _label.Text = Path.GetFileName(path);
            if (!File.Exists(path)) throw new FileNotFoundException("File not found", path);
            if (PlayStarted != null) PlayStarted(path);
            if (string.Equals(Path.GetExtension(path), ".wav", StringComparison.OrdinalIgnoreCase))
            {
                try { _player = new System.Media.SoundPlayer(path); _player.Play(); } catch (Exception) { }
            }
        }

        public void StopPlay() { try { if (_player != null) _player.Stop(); } catch (Exception) { } }
    }
}
