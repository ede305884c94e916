/*
 * Defines the fixed mapping between sheet names and price categories 1 to 7 that Exporter and
 * Importer both iterate. The sheet order and numbers here therefore set the workbook layout and
 * the Category of imported records.
 */
using System.Collections.Generic;

namespace Midarel.St.Price.Models
{
    public class FileTemplate
    {
        private static IEnumerable<FileTemplate> _templates;

        public string SheetName { get; private set; }
        public int Category { get; private set; }

        private FileTemplate(string sheetName, int category)
        {
            SheetName = sheetName;
            Category = category;
        }

        public static IEnumerable<FileTemplate> GetFileTemplates()
        {
            // The array is created on the first call and the same instance is returned afterwards;
            // the private constructor keeps the list closed to other entries.
            if (_templates == null)
            {
                _templates = new FileTemplate[]
                {
                    // シート名は固定
                    new FileTemplate("Outdoor", 1),
                    new FileTemplate("Indoor", 2),
                    new FileTemplate("Outdoor Connection Kits", 3),
                    new FileTemplate("Y-joints", 4),
                    new FileTemplate("Header", 5),
                    new FileTemplate("Accessories", 6),
                    new FileTemplate("Central Control Devices", 7),
                };
            }

            return _templates;
        }
    }
}
