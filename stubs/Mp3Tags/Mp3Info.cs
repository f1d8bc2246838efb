// Stand-in for the Mp3Tags COM library (interface Mp3Info, class Mp3InfoClass): writes the ID3
// tags of an MP3 file with TagLibSharp. The fourth value (the tag code) goes into the title frame.
namespace Mp3Tags
{
    public interface Mp3Info
    {
        void SetTags(string fileName, string album, string artist, string comment, string tagCode);
    }

    public class Mp3InfoClass : Mp3Info
    {
        public void SetTags(string fileName, string album, string artist, string comment, string tagCode)
        {
            using (var file = TagLib.File.Create(fileName, "audio/mpeg", TagLib.ReadStyle.Average))
            {
                file.Tag.Album = album;
                file.Tag.Performers = new[] { artist };
                file.Tag.Comment = comment;
                file.Tag.Title = tagCode;
                file.Save();
            }
        }
    }
}
