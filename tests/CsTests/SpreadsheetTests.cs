using System;
using System.IO;
using Midarel.St.Excel;
using Xunit;

namespace Midarel.Tests
{
    public class SpreadsheetTests
    {
        // Price lists are written into named sheets, saved in the format that the file name asks
        // for, and read back by sheet name and cell (.xlsx goes through a format conversion).
        [Theory]
        [InlineData(".xls")]
        [InlineData(".xlsx")]
        public void SavedWorkbookReadsBack(string extension)
        {
            var path = Path.Combine(Path.GetTempPath(), Guid.NewGuid() + extension);
            try
            {
                IExcelManager excel = new ExcelManagerFactory().Create();
                excel.Add("Outdoor");
                excel.Sheet = "Outdoor";
                excel.SetValue(0, 2, 1);
                excel.SetValue(2, 2, "RAS-8");
                excel.SetValue(4, 2, 1250000.5);
                excel.SetBoderStyle("A3:E3", BorderLineIndex.OuterFrame, BorderLineStyle.Thin, System.Drawing.Color.Black);
                excel.AutofitColumn(1, 4);
                excel.Sheet = 0;
                excel.Save(path);

                IExcelManager read = new ExcelManagerFactory().Create();
                read.Load(path);
                Assert.Equal(2, read.MaxSheets);
                Assert.True(read.Exists("Outdoor"));
                read.Sheet = "Outdoor";
                Assert.Equal("1", read.GetValue(0, 2).ToString());
                Assert.Equal("RAS-8", read.GetValue(2, 2));
                Assert.Equal(1250000.5, read.GetValue(4, 2));
                Assert.Null(read.GetValue(0, 3));
            }
            finally
            {
                File.Delete(path);
            }
        }

        [Fact]
        public void SaveRejectsOtherExtensions()
        {
            var path = Path.Combine(Path.GetTempPath(), Guid.NewGuid() + ".csv");
            Assert.Throws<ArgumentException>(() => new ExcelManagerFactory().Create().Save(path));
            Assert.False(File.Exists(path));
        }

        // Copy takes (column, row) corners and fills the same block of the other sheet; Remove
        // drops the current sheet but never the last one.
        [Fact]
        public void CopyAndRemoveSheets()
        {
            IExcelManager excel = new ExcelManagerFactory().Create();
            excel.SetValue(2, 1, "x");
            excel.Add("Copy");
            excel.Copy("Sheet1", "Copy", 0, 0, 2, 1);
            excel.Sheet = "Copy";
            Assert.Equal("x", excel.GetValue(2, 1));
            excel.Remove();
            Assert.False(excel.Exists("Copy"));
            excel.Sheet = 0;
            excel.Remove();
            Assert.Equal(1, excel.MaxSheets);
        }
    }
}
