/*
 * Checks the price store, the in-memory record merge and the workbook importer on small hand-built
 * data. Each test instance gets its own temp folder, which the constructor creates and Dispose
 * deletes with its contents. xUnit builds a new instance for every test, so database and workbook
 * files never pass from one test to another.
 */
using System;
using System.IO;
using System.Linq;
using Midarel.St.Excel;
using Midarel.St.Price.Models;
using Xunit;

namespace Midarel.Tests
{
    public class PriceTests : IDisposable
    {
        private readonly string _folder = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N"));

        public PriceTests()
        {
            Directory.CreateDirectory(_folder);
        }

        public void Dispose()
        {
            Directory.Delete(_folder, true);
        }

        private static PriceDataRecord Record(int category, string modelName, double? price)
        {
            return new PriceDataRecord { Category = category, ModelName = modelName, Type = "T", Price = price };
        }

        private Gateway CreateGateway(string name)
        {
            var gateway = new Gateway(name, "Data Source=" + Path.Combine(_folder, name + ".db"));
            // Initialize runs before any Merge. The merge test calls it again on a filled database
            // and still expects three rows, so a repeated call keeps the data.
            gateway.Initialize();
            return gateway;
        }

        // Saving the price list merges every row: same Category and ModelName updates, others insert.
        [Fact]
        public void GatewayMergeUpdatesAndInserts()
        {
            var master = CreateGateway("master");
            master.Merge(new[] { Record(1, "RAS-1", 100), Record(2, "RAS-1", 50) });
            // Category and ModelName together form the key: (1, RAS-1) is updated from 100 to 120,
            // (2, RAS-1) is left as it was and (6, KIT-1) is inserted, which gives three rows.
            master.Merge(new[] { Record(1, "RAS-1", 120), Record(6, "KIT-1", 7) });
            master.Initialize();

            var list = master.GetList().ToList();
            Assert.Equal(3, list.Count);
            Assert.Equal(120, list.Single(r => r.Category == 1).Price);
            Assert.Equal(50, list.Single(r => r.Category == 2).Price);
            Assert.Equal(new[] { "KIT-1" }, master.GetList(new[] { "KIT-1" }).Select(r => r.ModelName));
            // 120 + 50 + 7 = 177. Both RAS-1 rows count, so the total adds every row whose model
            // is named, not one price per name.
            Assert.Equal(177, master.GetTotalPrice(new[] { "RAS-1", "KIT-1" }));
            Assert.Equal(0, master.GetPrice("missing"));

            // A project price of 0 falls back to the master list.
            var project = CreateGateway("project");
            project.Merge(new[] { Record(6, "KIT-1", 0) });
            Assert.Equal(7, new FungibleSelector(project, master).GetPrice("KIT-1"));
        }

        // An imported file overwrites the rows it names and keeps the rest of the list.
        [Fact]
        public void ImportMergeKeepsRowsMissingFromFile()
        {
            var current = new PriceDataRecordCollection { Record(1, "A", 10), Record(2, "B", 20) };
            // A's price is replaced by null, so a null in the file overwrites the old price. B is
            // left untouched and C is appended at the end.
            current.Merge(new[] { Record(1, "A", null), Record(3, "C", 30) });

            Assert.Equal(new[] { "A", "B", "C" }, current.Select(r => r.ModelName));
            Assert.Null(current[0].Price);
            Assert.Equal(20, current[1].Price);
        }

        // A sheet is read from row 2 until the No column is empty; rows without a model name are skipped.
        [Fact]
        public void ImporterStopsAtFirstRowWithoutNo()
        {
            var path = Path.Combine(_folder, "prices.xlsx");
            var excel = new ExcelManagerFactory().Create();
            foreach (var template in FileTemplate.GetFileTemplates()) excel.Add(template.SheetName);
            excel.Sheet = "Indoor";
            // SetValue takes (column, row) counted from zero. Row 2 holds No 1, RAS-10 and the
            // text price "abc", which the last assertion expects to read back as 0.
            excel.SetValue(0, 2, 1);
            excel.SetValue(2, 2, "RAS-10");
            excel.SetValue(4, 2, "abc");
            // Row 3 has a No but no model name, so it is skipped. Row 5 has no No, so reading
            // stops there and RAS-99 in row 6 is never reached.
            excel.SetValue(0, 3, 2);
            excel.SetValue(0, 4, 3);
            excel.SetValue(2, 4, "RAS-20");
            excel.SetValue(4, 4, 1500);
            excel.SetValue(0, 6, 5);
            excel.SetValue(2, 6, "RAS-99");
            excel.Save(path);

            var importer = new Importer(new ExcelManagerFactory().Create());
            Assert.True(importer.IsImpotableFile(path));
            var records = importer.Import(path).ToList();

            Assert.Equal(new[] { "RAS-10", "RAS-20" }, records.Select(r => r.ModelName));
            Assert.All(records, r => Assert.Equal(2, r.Category));
            Assert.Equal(new double?[] { 0, 1500 }, records.Select(r => r.Price));
        }
    }
}
