/*
 * Form that lays out the lines of a ListBox as A4 page images and shows them stacked in a
 * scrolling preview. Print saves those pages as PNG files, and Save writes the same lines to a
 * text file. The pages are drawn once, at load, so changes made to the list after that reach the
 * text file but not the images.
 */
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Drawing.Imaging;
using System.IO;
using System.Windows.Forms;

namespace User
{
    //Print preview of the lines a list form gathered (header, value, blank line per field); the pages are
    //printed to image files (no printer here) and the lines can be saved as text
    public partial class Print1 : Form
    {
        /// <summary>
        /// This is the caller's ListBox itself, read at load and again on every save.
        /// </summary>
        ListBox lines;
        string name;
        Panel preview;
        Button print, save, close;
        List<Bitmap> pages = new List<Bitmap>();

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
            preview = new Panel();
            print = new Button();
            save = new Button();
            close = new Button();
            this.SuspendLayout();
            preview.Location = new Point(10, 45);
            preview.Size = new Size(620, 560);
            preview.Anchor = AnchorStyles.Top | AnchorStyles.Left | AnchorStyles.Right | AnchorStyles.Bottom;
            preview.AutoScroll = true;
            preview.BackColor = Color.Gray;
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

        //A4 pages at 100 dpi, as many lines on each as fit within the margins
        void Print1_Load(object sender, EventArgs e)
        {
            this.Text = name;
            int next = 0;
            using (Font font = new Font(FontFamily.GenericSansSerif, 10))
            {
                do
                {
                    Bitmap page = new Bitmap(827, 1169);
                    using (Graphics g = Graphics.FromImage(page))
                    {
                        g.Clear(Color.White);
                        float y = 80, h = font.GetHeight(g);
                        // With a line height of 16 px, (1169 - 80 - 80) / 16 gives 63 lines per
                        // page. The do-while still yields one blank page when the list is empty.
                        while (next < lines.Items.Count && y + h <= 1169 - 80)
                        {
                            g.DrawString(Convert.ToString(lines.Items[next]), font, Brushes.Black, 80, y);
                            y += h;
                            next++;
                        }
                    }
                    pages.Add(page);
                } while (next < lines.Items.Count);
            }
            // Each preview is 820 px high and placed 830 px below the last one, leaving 10 px
            // gaps; Zoom keeps the page's proportions.
            int top = 10;
            foreach (Bitmap page in pages)
            {
                PictureBox box = new PictureBox();
                box.Image = page;
                box.SizeMode = PictureBoxSizeMode.Zoom;
                box.Location = new Point(10, top);
                box.Size = new Size(580, 820);
                preview.Controls.Add(box);
                top += 830;
            }
        }

        void print_Click(object sender, EventArgs e)
        {
            SaveFileDialog dialog = new SaveFileDialog();
            dialog.FileName = name + ".png";
            if (dialog.ShowDialog() == DialogResult.OK)
                printTo(dialog.FileName);
        }

        //Page 1 to the file itself, the next pages beside it as name-2.png, name-3.png ...
        public void printTo(string file)
        {
            for (int i = 0; i < pages.Count; i++)
            {
                // For a chosen file "out.png", page 2 is saved as "out-2.png" in the same folder
                // with the same extension.
                string f = i == 0 ? file : Path.Combine(Path.GetDirectoryName(file), Path.GetFileNameWithoutExtension(file) + "-" + (i + 1) + Path.GetExtension(file));
                pages[i].Save(f, ImageFormat.Png);
            }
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
            // StreamWriter replaces any existing file and writes one line per list item.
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
