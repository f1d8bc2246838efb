// Stand-in for 014's CAccess, the copy of each archived call into an Access database
// (NorvivexCo.mdb) kept in every archive folder. No served package writes Access (Jet) files
// here, so the copy is a plain tab-separated text file beside it ("NorvivexCo.mdb.txt"), one call
// a line, in the order the archive server writes them.
using System;
using System.IO;
using System.Text;

public class CAccess
{
    public class CValue
    {
        public long nCallerIDType, nCallType, nDuration, nEndSaveMode, nFilesCount, nIsFax, nRingCount;
        public long nStartSaveDateGregorian, nStartSaveDatePersian, nStartSaveMode, nStartSaveTime, nWeekDay;
        public string strCallerID, strCallNumbers, strChannelName, strComment, strFileName, strMdc;
        public string strRecordServerName, strSubscriber;
    }

    private string m_strPath;

    /// <summary>Opens (makes, when missing) the copy for the Access file at strPath.</summary>
    public void OpenConnection(string strPath)
    {
        m_strPath = strPath + ".txt";
        var dir = Path.GetDirectoryName(m_strPath);
        if (!string.IsNullOrEmpty(dir)) Directory.CreateDirectory(dir);
        if (!File.Exists(m_strPath)) File.WriteAllText(m_strPath, "", Encoding.UTF8);
    }

    public void SetInAccess(CValue v)
    {
        if (m_strPath == null) throw new InvalidOperationException("CAccess: no open file");
        var fields = new object[]
        {
            v.strRecordServerName, v.strChannelName, v.strFileName, v.nStartSaveDatePersian, v.nStartSaveDateGregorian,
            v.nStartSaveTime, v.nWeekDay, v.nStartSaveMode, v.nEndSaveMode, v.nRingCount, v.nDuration, v.nCallType,
            v.nFilesCount, v.strCallNumbers, v.strCallerID, v.nCallerIDType, v.strSubscriber, v.strMdc, v.nIsFax, v.strComment
        };
        var line = new StringBuilder();
        for (int i = 0; i < fields.Length; i++)
        {
            if (i > 0) line.Append('\t');
            line.Append(Convert.ToString(fields[i])?.Replace('\t', ' ').Replace('\r', ' ').Replace('\n', ' '));
        }
        File.AppendAllText(m_strPath, line.ToString() + "\r\n", Encoding.UTF8);
    }

    /// <summary>Size in bytes of the copy, 0 when none is open.</summary>
    public long getFileSize()
    {
        return m_strPath != null && File.Exists(m_strPath) ? new FileInfo(m_strPath).Length : 0;
    }
}
