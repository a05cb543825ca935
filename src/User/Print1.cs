using System;
using System.Drawing;
using System.Drawing.Printing;
using System.IO;
using System.Windows.Forms;

namespace User
{
    //Print preview of the lines a list form gathered (header, value, blank line per field); printed to a printer or a file
    public partial class Print1 : Form
    {
        ListBox lines;
        string name;
        PrintDocument document = new PrintDocument();
        PrintPreviewControl preview;
        Button print, save, close;
        int next;

        //The lines of TimeFrame's print
        public Print1() : this(TimeFrame.ltb, TimeFrame.exp.Text)
        {
        }

        public Print1(ListBox lines, string name)
        {
            this.lines = lines;
            this.name = name;
            InitializeComponent();
        }

        void InitializeComponent()
        {
            preview = new PrintPreviewControl();
            print = new Button();
            save = new Button();
            close = new Button();
            this.SuspendLayout();
            preview.Location = new Point(10, 45);
            preview.Size = new Size(620, 560);
            preview.Anchor = AnchorStyles.Top | AnchorStyles.Left | AnchorStyles.Right | AnchorStyles.Bottom;
            preview.Zoom = 0.75;
            preview.Name = "preview";
            print.Location = new Point(10, 10); print.Size = new Size(90, 26); print.Text = "Print"; print.Name = "print";
            save.Location = new Point(110, 10); save.Size = new Size(90, 26); save.Text = "Save"; save.Name = "save";
            close.Location = new Point(210, 10); close.Size = new Size(90, 26); close.Text = "Close"; close.Name = "close";
            print.Click += new EventHandler(print_Click);
            save.Click += new EventHandler(save_Click);
            close.Click += new EventHandler(close_Click);
            this.ClientSize = new Size(640, 615);
            this.Controls.AddRange(new Control[] { print, save, close, preview });
            this.StartPosition = FormStartPosition.CenterScreen;
            this.Name = "Print1";
            this.Text = "Print";
            this.Load += new EventHandler(Print1_Load);
            this.ResumeLayout(false);
        }

        void Print1_Load(object sender, EventArgs e)
        {
            document.DocumentName = name;
            document.BeginPrint += new PrintEventHandler(document_BeginPrint);
            document.PrintPage += new PrintPageEventHandler(document_PrintPage);
            preview.Document = document;
        }

        void document_BeginPrint(object sender, PrintEventArgs e)
        {
            next = 0;
        }

        //As many lines as fit on the page, the rest on the next pages
        void document_PrintPage(object sender, PrintPageEventArgs e)
        {
            using (Font font = new Font(FontFamily.GenericSansSerif, 10))
            {
                float y = e.MarginBounds.Top;
                float h = font.GetHeight(e.Graphics);
                while (next < lines.Items.Count && y + h <= e.MarginBounds.Bottom)
                {
                    e.Graphics.DrawString(Convert.ToString(lines.Items[next]), font, Brushes.Black, e.MarginBounds.Left, y);
                    y += h;
                    next++;
                }
            }
            e.HasMorePages = next < lines.Items.Count;
        }

        void print_Click(object sender, EventArgs e)
        {
            PrintDialog dialog = new PrintDialog();
            dialog.Document = document;
            dialog.AllowPrintToFile = true;
            if (dialog.ShowDialog() == DialogResult.OK)
                document.Print();
        }

        //The same lines as a text file
        void save_Click(object sender, EventArgs e)
        {
            SaveFileDialog dialog = new SaveFileDialog();
            dialog.FileName = name + ".txt";
            if (dialog.ShowDialog() == DialogResult.OK)
                write(dialog.FileName);
        }

        public void write(string file)
        {
            using (StreamWriter w = new StreamWriter(file))
                foreach (object line in lines.Items)
                    w.WriteLine(Convert.ToString(line));
        }

        void close_Click(object sender, EventArgs e)
        {
            Close();
        }
    }
}
