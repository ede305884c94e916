// Stand-in for the grid component's saved sheet layout: an XML text that Sheet.Data, Save and Load write and read, convertible from a string so a form's resources can hold it.
using System;
using System.ComponentModel;
using System.Drawing;
using System.Globalization;
using System.Linq;
using System.Reflection;
using System.Xml.Linq;
using GrapeCity.Win.ElTabelle.Editors;

namespace GrapeCity.Win.ElTabelle
{
    /// <summary>
    /// A sheet's layout and contents as XML, for example:
    /// <code>
    /// &lt;Sheet Columns="2" Rows="1" ColumnHeaderRows="1" RowHeaderColumns="0"&gt;
    ///   &lt;Column Index="0" Width="80" Caption="Name"/&gt;
    ///   &lt;Column Index="1"&gt;&lt;Editor Type="NumberEditor" MinValue="0"&gt;&lt;DisplayFormat Pattern="0.00"/&gt;&lt;/Editor&gt;&lt;/Column&gt;
    ///   &lt;Cell Column="0" Row="0" Value="A" Enabled="false"/&gt;
    /// &lt;/Sheet&gt;
    /// </code>
    /// </summary>
    [Serializable]
    [TypeConverter(typeof(SheetDataConverter))]
    public class SheetData
    {
        public string Xml { get; private set; }
        public SheetData(string xml) { Xml = xml; }
        public override string ToString() { return Xml; }
    }

    public class SheetDataConverter : TypeConverter
    {
        public override bool CanConvertFrom(ITypeDescriptorContext context, Type sourceType)
        {
            return sourceType == typeof(string) || base.CanConvertFrom(context, sourceType);
        }

        public override bool CanConvertTo(ITypeDescriptorContext context, Type destinationType)
        {
            return destinationType == typeof(string) || base.CanConvertTo(context, destinationType);
        }

        public override object ConvertFrom(ITypeDescriptorContext context, CultureInfo culture, object value)
        {
            var s = value as string;
            return s != null ? new SheetData(s) : base.ConvertFrom(context, culture, value);
        }

        public override object ConvertTo(ITypeDescriptorContext context, CultureInfo culture, object value, Type destinationType)
        {
            var d = value as SheetData;
            return destinationType == typeof(string) && d != null ? d.Xml : base.ConvertTo(context, culture, value, destinationType);
        }
    }

    /// <summary>Writes and reads the XML form of a sheet.</summary>
    internal static class SheetSerializer
    {
        private static readonly CultureInfo Inv = CultureInfo.InvariantCulture;

        internal static string Write(Sheet sheet)
        {
            var root = new XElement("Sheet",
                new XAttribute("Columns", sheet.MaxColumns), new XAttribute("Rows", sheet.MaxRows),
                new XAttribute("ColumnHeaderRows", sheet.ColumnHeaders.MaxRows), new XAttribute("RowHeaderColumns", sheet.RowHeaders.MaxColumns));
            for (int b = 0; b < sheet.ColumnHeaders.MaxRows; b++)
                root.Add(new XElement("ColumnHeaderBand", new XAttribute("Index", b), new XAttribute("Height", sheet.ColumnHeaders.bandSizes[b])));
            for (int b = 0; b < sheet.RowHeaders.MaxColumns; b++)
                root.Add(new XElement("RowHeaderBand", new XAttribute("Index", b), new XAttribute("Width", sheet.RowHeaders.bandSizes[b])));
            foreach (Column c in sheet.columnList)
            {
                var e = new XElement("Column", new XAttribute("Index", c.index), new XAttribute("Width", c.width));
                if (c.hidden) e.Add(new XAttribute("Hidden", true));
                if (!c.Enabled) e.Add(new XAttribute("Enabled", false));
                if (!string.IsNullOrEmpty(c.DataField)) e.Add(new XAttribute("DataField", c.DataField));
                if (c.OwnEditor != null) e.Add(WriteEditor(c.OwnEditor));
                for (int b = 0; b < c.headers.Count; b++)
                    if (c.headers[b].Caption.Length > 0) e.Add(new XElement("Header", new XAttribute("Band", b), new XAttribute("Caption", c.headers[b].Caption)));
                root.Add(e);
            }
            foreach (Row r in sheet.rowList)
            {
                var e = new XElement("Row", new XAttribute("Index", r.index));
                if (r.height != sheet.DefaultRowHeight) e.Add(new XAttribute("Height", r.height));
                if (r.hidden) e.Add(new XAttribute("Hidden", true));
                if (!r.Enabled) e.Add(new XAttribute("Enabled", false));
                if (!r.BackColor.IsEmpty) e.Add(new XAttribute("BackColor", ColorTranslator.ToHtml(r.BackColor)));
                if (r.OwnEditor != null) e.Add(WriteEditor(r.OwnEditor));
                for (int b = 0; b < r.headers.Count; b++)
                    if (r.headers[b].Caption.Length > 0) e.Add(new XElement("Header", new XAttribute("Band", b), new XAttribute("Caption", r.headers[b].Caption)));
                if (e.HasElements || e.Attributes().Count() > 1) root.Add(e);
            }
            foreach (Row r in sheet.rowList)
            {
                foreach (Cell c in r.cells)
                {
                    Column col = sheet.columnList[c.column];
                    var e = new XElement("Cell", new XAttribute("Column", c.column), new XAttribute("Row", r.index));
                    if (c.value != null && !(c.value is DBNull)) { e.Add(new XAttribute("Value", ToText(c.value))); e.Add(new XAttribute("ValueType", TypeName(c.value))); }
                    if (c.enabled != (r.Enabled && col.Enabled)) e.Add(new XAttribute("Enabled", c.enabled));
                    if (!c.canActivate) e.Add(new XAttribute("CanActivate", false));
                    if (!c.backColor.IsEmpty && c.backColor != r.BackColor) e.Add(new XAttribute("BackColor", ColorTranslator.ToHtml(c.backColor)));
                    if (!c.foreColor.IsEmpty) e.Add(new XAttribute("ForeColor", ColorTranslator.ToHtml(c.foreColor)));
                    if (!c.disabledForeColor.IsEmpty) e.Add(new XAttribute("DisabledForeColor", ColorTranslator.ToHtml(c.disabledForeColor)));
                    if (c.alignHorizontal != AlignHorizontal.General) e.Add(new XAttribute("AlignHorizontal", c.alignHorizontal));
                    if (!ReferenceEquals(c.editor, r.OwnEditor) && !ReferenceEquals(c.editor, col.OwnEditor) && !ReferenceEquals(c.editor, sheet.defaultEditor)) e.Add(WriteEditor(c.editor));
                    if (e.HasElements || e.Attributes().Count() > 2) root.Add(e);
                }
            }
            foreach (Range m in sheet.merges) root.Add(WriteMerge("Cells", m));
            foreach (Range m in sheet.ColumnHeaders.merges) root.Add(WriteMerge("ColumnHeader", m));
            foreach (Range m in sheet.RowHeaders.merges) root.Add(WriteMerge("RowHeader", m));
            foreach (Range m in sheet.CornerHeaders.merges) root.Add(WriteMerge("CornerHeader", m));
            for (int b = 0; b < sheet.RowHeaders.MaxColumns; b++)
                for (int h = 0; h < sheet.ColumnHeaders.MaxRows; h++)
                    if (sheet.CornerHeaders[b, h].Caption.Length > 0)
                        root.Add(new XElement("Corner", new XAttribute("Column", b), new XAttribute("Row", h), new XAttribute("Caption", sheet.CornerHeaders[b, h].Caption)));
            return root.ToString();
        }

        private static XElement WriteMerge(string area, Range m)
        {
            return new XElement("Merge", new XAttribute("Area", area), new XAttribute("Left", m.LeftColumn), new XAttribute("Top", m.TopRow),
                new XAttribute("Right", m.RightColumn), new XAttribute("Bottom", m.BottomRow));
        }

        private static XElement WriteEditor(GridEditor editor)
        {
            var e = new XElement("Editor", new XAttribute("Type", editor.GetType().Name));
            foreach (PropertyInfo p in editor.GetType().GetProperties(BindingFlags.Public | BindingFlags.Instance))
            {
                object v = p.GetValue(editor, null);
                if (v == null) continue;
                if (p.PropertyType == typeof(NumberFormat))
                {
                    var f = (NumberFormat)v;
                    e.Add(new XElement(p.Name, new XAttribute("Pattern", f.Pattern ?? ""), new XAttribute("PositivePrefix", f.PositivePrefix ?? ""),
                        new XAttribute("PositiveSuffix", f.PositiveSuffix ?? ""), new XAttribute("NegativePrefix", f.NegativePrefix ?? ""),
                        new XAttribute("NegativeSuffix", f.NegativeSuffix ?? ""), new XAttribute("Zero", f.Zero ?? ""), new XAttribute("Null", f.Null ?? "")));
                }
                else if (v is ComboItemCollection)
                {
                    foreach (ComboItem i in (ComboItemCollection)v)
                    {
                        var item = new XElement("Item", new XAttribute("Content", i.Content ?? ""));
                        if (i.Description != null) item.Add(new XAttribute("Description", i.Description));
                        if (i.Value != null) { item.Add(new XAttribute("Value", ToText(i.Value))); item.Add(new XAttribute("ValueType", TypeName(i.Value))); }
                        if (!i.Enabled) item.Add(new XAttribute("Enabled", false));
                        if (!i.Visible) item.Add(new XAttribute("Visible", false));
                        e.Add(item);
                    }
                }
                else if (v is StringItemCollection)
                {
                    foreach (string s in (StringItemCollection)v) e.Add(new XElement("Item", new XAttribute("Content", s)));
                }
                else if (p.CanWrite && (v is string || v is bool || v is int || v is decimal || v is Enum))
                {
                    e.Add(new XAttribute(p.Name, ToText(v)));
                }
            }
            return e;
        }

        internal static void Read(Sheet sheet, string xml)
        {
            XElement root = XElement.Parse(xml);
            sheet.BeginUpdate();
            try
            {
                sheet.ResetContents();
                sheet.ColumnHeaders.Bands = Int(root, "ColumnHeaderRows", 1);
                sheet.RowHeaders.Bands = Int(root, "RowHeaderColumns", 1);
                sheet.MaxColumns = Int(root, "Columns", 0);
                sheet.MaxRows = Int(root, "Rows", 0);
                foreach (XElement e in root.Elements("ColumnHeaderBand")) sheet.ColumnHeaders.bandSizes[Int(e, "Index", 0)] = Int(e, "Height", sheet.DefaultRowHeight);
                foreach (XElement e in root.Elements("RowHeaderBand")) sheet.RowHeaders.bandSizes[Int(e, "Index", 0)] = Int(e, "Width", sheet.DefaultRowHeaderWidth);
                foreach (XElement e in root.Elements("Column"))
                {
                    Column c = sheet.columnList[Int(e, "Index", 0)];
                    c.width = Int(e, "Width", sheet.DefaultColumnWidth);
                    c.hidden = Bool(e, "Hidden", false);
                    c.DataField = (string)e.Attribute("DataField");
                    if (e.Element("Editor") != null) c.Editor = ReadEditor(e.Element("Editor"));
                    if (!Bool(e, "Enabled", true)) c.Enabled = false;
                    if (e.Attribute("Caption") != null && sheet.ColumnHeaders.MaxRows > 0) sheet.ColumnHeaders[c.index, 0].Caption = (string)e.Attribute("Caption");
                    foreach (XElement h in e.Elements("Header")) sheet.ColumnHeaders[c.index, Int(h, "Band", 0)].Caption = (string)h.Attribute("Caption");
                }
                foreach (XElement e in root.Elements("Row"))
                {
                    Row r = sheet.rowList[Int(e, "Index", 0)];
                    r.height = Int(e, "Height", sheet.DefaultRowHeight);
                    r.hidden = Bool(e, "Hidden", false);
                    if (e.Element("Editor") != null) r.Editor = ReadEditor(e.Element("Editor"));
                    if (!Bool(e, "Enabled", true)) r.Enabled = false;
                    if (e.Attribute("BackColor") != null) r.BackColor = ColorTranslator.FromHtml((string)e.Attribute("BackColor"));
                    if (e.Attribute("Caption") != null && sheet.RowHeaders.MaxColumns > 0) sheet.RowHeaders[0, r.index].Caption = (string)e.Attribute("Caption");
                    foreach (XElement h in e.Elements("Header")) sheet.RowHeaders[Int(h, "Band", 0), r.index].Caption = (string)h.Attribute("Caption");
                }
                foreach (XElement e in root.Elements("Cell"))
                {
                    Cell c = sheet[Int(e, "Column", 0), Int(e, "Row", 0)];
                    if (e.Element("Editor") != null) c.editor = ReadEditor(e.Element("Editor"));
                    if (e.Attribute("Value") != null) c.value = c.editor.Normalize(FromText((string)e.Attribute("Value"), (string)e.Attribute("ValueType")));
                    if (e.Attribute("Enabled") != null) c.enabled = Bool(e, "Enabled", true);
                    c.canActivate = Bool(e, "CanActivate", true);
                    if (e.Attribute("BackColor") != null) c.backColor = ColorTranslator.FromHtml((string)e.Attribute("BackColor"));
                    if (e.Attribute("ForeColor") != null) c.foreColor = ColorTranslator.FromHtml((string)e.Attribute("ForeColor"));
                    if (e.Attribute("DisabledForeColor") != null) c.disabledForeColor = ColorTranslator.FromHtml((string)e.Attribute("DisabledForeColor"));
                    if (e.Attribute("AlignHorizontal") != null) c.alignHorizontal = (AlignHorizontal)Enum.Parse(typeof(AlignHorizontal), (string)e.Attribute("AlignHorizontal"));
                }
                foreach (XElement e in root.Elements("Merge"))
                {
                    var m = new Range(Int(e, "Left", 0), Int(e, "Top", 0), Int(e, "Right", 0), Int(e, "Bottom", 0));
                    switch ((string)e.Attribute("Area"))
                    {
                        case "ColumnHeader": sheet.ColumnHeaders.Merge(m); break;
                        case "RowHeader": sheet.RowHeaders.Merge(m); break;
                        case "CornerHeader": sheet.CornerHeaders.Merge(m); break;
                        default: sheet.Merge(m); break;
                    }
                }
                foreach (XElement e in root.Elements("Corner")) sheet.CornerHeaders[Int(e, "Column", 0), Int(e, "Row", 0)].Caption = (string)e.Attribute("Caption");
            }
            finally { sheet.EndUpdate(); }
        }

        /// <summary>Builds an editor from its element; Type may be given with or without the "Editor" ending.</summary>
        private static GridEditor ReadEditor(XElement e)
        {
            string name = (string)e.Attribute("Type") ?? "TextEditor";
            Type t = typeof(GridEditor).Assembly.GetType("GrapeCity.Win.ElTabelle.Editors." + name)
                ?? typeof(GridEditor).Assembly.GetType("GrapeCity.Win.ElTabelle.Editors." + name + "Editor");
            if (t == null || !typeof(GridEditor).IsAssignableFrom(t)) throw new FormatException("Unknown editor type: " + name);
            var editor = (GridEditor)Activator.CreateInstance(t);
            foreach (XAttribute a in e.Attributes())
            {
                PropertyInfo p = t.GetProperty(a.Name.LocalName);
                if (p == null || !p.CanWrite || a.Name.LocalName == "Type") continue;
                Type pt = p.PropertyType;
                p.SetValue(editor, pt.IsEnum ? Enum.Parse(pt, a.Value) : Convert.ChangeType(a.Value, pt, Inv), null);
            }
            foreach (XElement f in e.Elements().Where(x => x.Name != "Item"))
            {
                PropertyInfo p = t.GetProperty(f.Name.LocalName);
                if (p == null || p.PropertyType != typeof(NumberFormat)) continue;
                var nf = (NumberFormat)p.GetValue(editor, null);
                p.SetValue(editor, new NumberFormat((string)f.Attribute("Pattern") ?? nf.Pattern, (string)f.Attribute("PositivePrefix") ?? nf.PositivePrefix,
                    (string)f.Attribute("PositiveSuffix") ?? nf.PositiveSuffix, (string)f.Attribute("NegativePrefix") ?? nf.NegativePrefix,
                    (string)f.Attribute("NegativeSuffix") ?? nf.NegativeSuffix, (string)f.Attribute("Zero") ?? nf.Zero, (string)f.Attribute("Null") ?? nf.Null), null);
            }
            foreach (XElement i in e.Elements("Item"))
            {
                string content = (string)i.Attribute("Content") ?? i.Value;
                if (editor is SuperiorComboEditor)
                    ((SuperiorComboEditor)editor).Items.Add(new ComboItem(0, null, content, (string)i.Attribute("Description"),
                        i.Attribute("Value") == null ? null : FromText((string)i.Attribute("Value"), (string)i.Attribute("ValueType")))
                    { Enabled = Bool(i, "Enabled", true), Visible = Bool(i, "Visible", true) });
                else if (editor is ComboBoxEditor) ((ComboBoxEditor)editor).Items.Add(content);
                else if (editor is RadioGroupEditor) ((RadioGroupEditor)editor).Items.Add(content);
            }
            return editor;
        }

        private static string TypeName(object v)
        {
            Type t = v.GetType();
            return t.Assembly == typeof(object).Assembly ? t.FullName : t.AssemblyQualifiedName;
        }

        private static string ToText(object v)
        {
            if (v is DateTime) return ((DateTime)v).ToString("o", Inv);
            if (v is Enum) return v.ToString();
            return Convert.ToString(v, Inv);
        }

        /// <summary>Value from its text and type name (string when no type is given).</summary>
        private static object FromText(string text, string typeName)
        {
            Type t = string.IsNullOrEmpty(typeName) ? typeof(string) : Type.GetType(typeName, false);
            if (t == null || t == typeof(string)) return text;
            if (t == typeof(DateTime)) return DateTime.Parse(text, Inv, DateTimeStyles.RoundtripKind);
            if (t.IsEnum) return Enum.Parse(t, text);
            return Convert.ChangeType(text, t, Inv);
        }

        private static int Int(XElement e, string name, int fallback)
        {
            XAttribute a = e.Attribute(name);
            return a == null ? fallback : int.Parse(a.Value, Inv);
        }

        private static bool Bool(XElement e, string name, bool fallback)
        {
            XAttribute a = e.Attribute(name);
            return a == null ? fallback : bool.Parse(a.Value);
        }
    }
}
