// Stand-in for Microsoft.VisualBasic.PowerPacks (Windows-only assembly, not served for net48/Mono):
// ShapeContainer, ShapeCollection, Shape and RectangleShape with the members the program calls.
// The container is a transparent control that draws its shapes on top of the form.
using System;
using System.Collections;
using System.ComponentModel;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Windows.Forms;

namespace Microsoft.VisualBasic.PowerPacks
{
    public abstract class Shape : Component
    {
        private ShapeContainer parent;
        private Point location;
        private Size size = new Size(75, 23);
        private Color borderColor = SystemColors.ControlText;
        private int borderWidth = 1;
        private bool visible = true;

        public string Name { get; set; }

        public ShapeContainer Parent
        {
            get { return parent; }
            set
            {
                if (parent == value) return;
                if (parent != null) parent.Shapes.Remove(this);
                if (value != null) value.Shapes.Add(this);
            }
        }

        internal void SetParent(ShapeContainer container) { parent = container; Invalidate(); }

        public Point Location { get { return location; } set { location = value; Invalidate(); } }
        public Size Size { get { return size; } set { size = value; Invalidate(); } }
        public int Left { get { return location.X; } set { Location = new Point(value, location.Y); } }
        public int Top { get { return location.Y; } set { Location = new Point(location.X, value); } }
        public int Width { get { return size.Width; } set { Size = new Size(value, size.Height); } }
        public int Height { get { return size.Height; } set { Size = new Size(size.Width, value); } }
        public Color BorderColor { get { return borderColor; } set { borderColor = value; Invalidate(); } }
        public int BorderWidth { get { return borderWidth; } set { borderWidth = value; Invalidate(); } }
        public DashStyle BorderStyle { get; set; } = DashStyle.Solid;
        public bool Visible { get { return visible; } set { visible = value; Invalidate(); } }
        /// <summary>
        /// Enabled and Cursor are only stored here, and nothing in this stub reads them. In
        /// PowerPacks they control whether the shape takes mouse input and which pointer appears
        /// over it.
        /// </summary>
        public bool Enabled { get; set; } = true;
        public Cursor Cursor { get; set; }
        public object Tag { get; set; }

        public void Invalidate()
        {
            if (parent != null) parent.Invalidate();
        }

        protected internal abstract void Draw(Graphics g);
    }

    public abstract class SimpleShape : Shape
    {
        public Color FillColor { get; set; } = Color.Transparent;
        public Color BackColor { get; set; } = SystemColors.Control;
        public BackStyle BackStyle { get; set; } = BackStyle.Transparent;
        public FillStyle FillStyle { get; set; } = FillStyle.Transparent;

        protected void Fill(Graphics g, Action<Brush> fill)
        {
            if (BackStyle == BackStyle.Opaque)
                using (var b = new SolidBrush(BackColor)) fill(b);
            if (FillStyle == FillStyle.Solid)
                using (var b = new SolidBrush(FillColor)) fill(b);
        }
    }

    public enum BackStyle { Transparent = 0, Opaque = 1 }

    /// <summary>
    /// Only these two fill styles exist in this stub. The PowerPacks enum also has hatch patterns
    /// after Solid and Transparent, and this stub has no way to draw them.
    /// </summary>
    public enum FillStyle { Solid = 0, Transparent = 1 }

    public class RectangleShape : SimpleShape
    {
        /// <summary>
        /// CornerRadius is only stored: Draw always draws square corners. PowerPacks rounds the
        /// corners of a RectangleShape by this radius.
        /// </summary>
        public int CornerRadius { get; set; }

        public RectangleShape() { }

        public RectangleShape(ShapeContainer parent) { Parent = parent; }

        protected internal override void Draw(Graphics g)
        {
            var r = new Rectangle(Location, Size);
            Fill(g, b => g.FillRectangle(b, r));
            using (var p = new Pen(BorderColor, BorderWidth) { DashStyle = BorderStyle })
                g.DrawRectangle(p, r);
        }
    }

    public class ShapeCollection : CollectionBase
    {
        private readonly ShapeContainer owner;

        public ShapeCollection(ShapeContainer owner) { this.owner = owner; }

        public Shape this[int index] { get { return (Shape)List[index]; } }

        public void Add(Shape shape)
        {
            if (!List.Contains(shape)) List.Add(shape);
        }

        public void AddRange(Shape[] shapes)
        {
            foreach (var s in shapes) Add(s);
        }

        public void Remove(Shape shape) { List.Remove(shape); }

        public bool Contains(Shape shape) { return List.Contains(shape); }

        protected override void OnInsertComplete(int index, object value)
        {
            ((Shape)value).SetParent(owner);
        }

        protected override void OnRemoveComplete(int index, object value)
        {
            ((Shape)value).SetParent(null);
        }

        protected override void OnClearComplete() { owner.Invalidate(); }
    }

    // Covers its parent (Dock Fill) without taking the clicks or hiding the controls: it is sent to
    // the back and draws the shapes in the parent's own paint pass, like the real container.
    public class ShapeContainer : UserControl
    {
        private Control host;

        public ShapeContainer()
        {
            Shapes = new ShapeCollection(this);
            Dock = DockStyle.Fill;
            BackColor = Color.Transparent;
            SetStyle(ControlStyles.SupportsTransparentBackColor | ControlStyles.OptimizedDoubleBuffer | ControlStyles.AllPaintingInWmPaint, true);
        }

        public ShapeCollection Shapes { get; }

        protected override void OnParentChanged(EventArgs e)
        {
            base.OnParentChanged(e);
            if (host != null) host.Paint -= HostPaint;
            host = Parent;
            if (host != null)
            {
                host.Paint += HostPaint;
                SendToBack();
                Visible = false;
                host.Invalidate();
            }
        }

        private void HostPaint(object sender, PaintEventArgs e)
        {
            foreach (Shape s in Shapes)
                if (s.Visible) s.Draw(e.Graphics);
        }

        public new void Invalidate()
        {
            if (host != null) host.Invalidate();
            base.Invalidate();
        }
    }
}

namespace Microsoft.VisualBasic.PowerPacks.Printing
{
    // The program imports this namespace (StorageInterface.Save.cs) without using its types.
    internal static class NamespaceMarker { }
}

namespace Microsoft.VisualBasic.PowerPacks.Printing.Compatibility.VB6
{
    // The program imports this namespace (InfoWarning.cs) without using its types.
    internal static class NamespaceMarker { }
}
