// Stands in for Crystal Reports' report engine (CrystalDecisions.CrystalReports.Engine, CrystalDecisions.Shared).
// A report holds its data set, its print options and its sections of named report objects (text objects carry
// text). A report class (normally generated from an .rpt file) derives from ReportClass and adds its sections in
// its constructor. Print lays out the text objects and then the rows of the data set's first table, one per
// line, through WinForms printing.
using System;
using System.Collections.Generic;
using System.Data;
using System.Drawing;
using System.Drawing.Printing;
using System.Linq;

namespace CrystalDecisions.Shared
{
    public enum PaperOrientation { DefaultPaperOrientation = 0, Portrait = 1, Landscape = 2 }
}

namespace CrystalDecisions.CrystalReports.Engine
{
    using CrystalDecisions.Shared;

    public class ReportObject
    {
        public string Name { get; }
        /// <summary>In twips.</summary>
        public int Width { get; set; }

        public ReportObject(string name, int width = 1440)
        {
            Name = name;
            Width = width;
        }
    }

    public class TextObject : ReportObject
    {
        public string Text { get; set; }

        public TextObject(string name, string text = "") : base(name)
        {
            Text = text;
        }
    }

    public class ReportObjects : List<ReportObject>
    {
        public ReportObject this[string name] => this.First(o => o.Name == name);
    }

    public class Section
    {
        public string Name { get; }
        public ReportObjects ReportObjects { get; } = new ReportObjects();

        public Section(string name, params ReportObject[] reportObjects)
        {
            Name = name;
            ReportObjects.AddRange(reportObjects);
        }
    }

    public class Sections : List<Section>
    {
        public Section this[string name] => this.First(s => s.Name == name);
    }

    public class ReportDefinition
    {
        public Sections Sections { get; } = new Sections();
    }

    public class PrintOptions
    {
        public PaperOrientation PaperOrientation { get; set; }
    }

    public class ReportDocument : IDisposable
    {
        public ReportDefinition ReportDefinition { get; } = new ReportDefinition();
        public PrintOptions PrintOptions { get; } = new PrintOptions();
        /// <summary>The table the report lists: the data set's first table, or the table given.</summary>
        public DataTable DataTable { get; private set; }

        public void SetDataSource(object dataSource)
        {
            DataTable = dataSource as DataTable ?? (dataSource as DataSet)?.Tables.Cast<DataTable>().FirstOrDefault();
        }

        /// <summary>The texts of the text objects, section by section.</summary>
        public IEnumerable<string> Texts =>
            ReportDefinition.Sections.SelectMany(s => s.ReportObjects.OfType<TextObject>()).Select(t => t.Text).Where(t => !string.IsNullOrEmpty(t));

        /// <summary>Prints through the WinForms print document, on the printer of settings.</summary>
        public void Print(PrinterSettings settings)
        {
            var lines = Texts.Concat(new[] { "" }).ToList();
            if (DataTable != null)
            {
                lines.Add(string.Join("\t", DataTable.Columns.Cast<DataColumn>().Select(c => c.ColumnName)));
                lines.AddRange(DataTable.Rows.Cast<DataRow>().Select(r => string.Join("\t", r.ItemArray)));
            }
            var next = 0;
            using (var document = new PrintDocument { PrinterSettings = settings })
            using (var font = new Font(FontFamily.GenericSansSerif, 9))
            {
                document.DefaultPageSettings.Landscape = PrintOptions.PaperOrientation == PaperOrientation.Landscape;
                document.PrintPage += (s, e) =>
                {
                    float y = e.MarginBounds.Top;
                    while (next < lines.Count && y + font.GetHeight(e.Graphics) <= e.MarginBounds.Bottom)
                    {
                        e.Graphics.DrawString(lines[next++], font, Brushes.Black, e.MarginBounds.Left, y);
                        y += font.GetHeight(e.Graphics);
                    }
                    e.HasMorePages = next < lines.Count;
                };
                document.Print();
            }
        }

        public void Close()
        {
        }

        public void Dispose()
        {
        }
    }

    public class ReportClass : ReportDocument
    {
    }
}
