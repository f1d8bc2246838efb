using System.Data;
using System.IO;
using Xunit;

namespace EvdeDor.Tests
{
    public class ExcelToolsTests
    {
        // The record list goes out to an Excel sheet and reads back with the same rows.
        [Fact]
        public void DataTableWrittenToExcelReadsBackTheSameRows()
        {
            string file = Path.Combine(Path.GetTempPath(), "EvdeDorTest.xls");
            var dt = new DataTable();
            dt.Columns.Add("Caller");
            dt.Columns.Add("Duration", typeof(int));
            dt.Rows.Add("0912 555 01", 35);
            dt.Rows.Add("تماس", null);

            Assert.True(ExcelTools.WriteToExcel(dt, file, "Records"), ExcelTools.ErrorMessage);
            DataTable back = ExcelTools.ReadFromExcel(file, "Records$");

            Assert.Equal(new[] { "Caller", "Duration" }, new[] { back.Columns[0].ColumnName, back.Columns[1].ColumnName });
            Assert.Equal(2, back.Rows.Count);
            Assert.Equal("0912 555 01", back.Rows[0][0]);
            Assert.Equal("35", back.Rows[0][1]);
            Assert.Equal("تماس", back.Rows[1][0]);
            File.Delete(file);
        }
    }
}
