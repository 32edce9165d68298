// Stands in for the CO-Reports print engine (the renderer EngineCOReports drives). A job collects the pages it is
// given; End prints them: each page becomes a plain text file (job name, printer, colour, form id, then every field's
// text or visibility with the layers it was set on) in the folder the environment variable COREPORTS_OUTPUT names
// (default: <temp folder>/COReports). A job that is never ended prints nothing.
using System;
using System.Collections.Generic;
using System.IO;
using System.Text;

namespace COReports
{
    public class Page
    {
        readonly StringBuilder fields = new StringBuilder();

        public Page(string formId) { FormId = formId; Layers = ""; }

        public string FormId { get; private set; }
        /// <summary>The layers (comma separated) the next fields go to.</summary>
        public string Layers { get; set; }

        public void SetText(string field, string text) { Add("Text", field, Escape(text)); }
        public void SetVisible(string field, bool visible) { Add("Visible", field, visible.ToString()); }

        void Add(string kind, string field, string value) { fields.AppendFormat("{0} {1} [{2}]: {3}\n", kind, field, Layers, value); }

        /// <summary>Line breaks and backslashes inside a value are written as \r, \n and \\, one field a line.</summary>
        static string Escape(string s) { return (s ?? "").Replace("\\", "\\\\").Replace("\r", "\\r").Replace("\n", "\\n"); }

        internal string Render() { return "Form: " + FormId + "\n" + fields; }
    }

    public class PrintJob
    {
        readonly List<Page> pages = new List<Page>();
        readonly string header;

        public PrintJob(string documentName, string printerName, bool color)
        {
            header = string.Format("Job: {0}\nPrinter: {1}\nColor: {2}\n", documentName, printerName, color);
        }

        public void AddPage(Page page) { pages.Add(page); }

        /// <summary>Prints the pages given so far: &lt;time&gt;-&lt;page no&gt;-&lt;form id&gt;.txt each.</summary>
        public void End()
        {
            string folder = Environment.GetEnvironmentVariable("COREPORTS_OUTPUT");
            if (string.IsNullOrEmpty(folder)) folder = Path.Combine(Path.GetTempPath(), "COReports");
            Directory.CreateDirectory(folder);
            string stamp = DateTime.Now.ToString("yyyyMMdd-HHmmssfff");
            for (int i = 0; i < pages.Count; i++)
                File.WriteAllText(Path.Combine(folder, string.Format("{0}-{1:000}-{2}.txt", stamp, i + 1, pages[i].FormId)),
                                  header + pages[i].Render(), new UTF8Encoding(false));
            pages.Clear();
        }
    }
}
