// Stand-in for the Visual Basic Power Packs shapes (LineShape, ShapeContainer, LineShapeArray): the container draws
// its lines in its own Paint.
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Windows.Forms;

namespace Microsoft.VisualBasic.PowerPacks
{
    public abstract class Shape : Component
    {
        private bool visible = true;
        public string Name { get; set; }
        public Color BorderColor { get; set; } = SystemColors.WindowText;
        public DashStyle BorderStyle { get; set; }
        public int BorderWidth { get; set; } = 1;
        public bool Enabled { get; set; } = true;
        public bool Visible { get => visible; set { visible = value; Parent?.Invalidate(); } }
        public object Tag { get; set; }
        public Cursor Cursor { get; set; }
        public ShapeContainer Parent { get; set; }
        internal abstract void Draw(Graphics g);
        public event EventHandler Click;
    }
    public class LineShape : Shape
    {
        public LineShape() { }
        public LineShape(ShapeContainer parent) { parent?.Shapes.Add(this); }
        public LineShape(int x1, int y1, int x2, int y2) { X1 = x1; Y1 = y1; X2 = x2; Y2 = y2; }
        public int X1 { get; set; }
        public int Y1 { get; set; }
        public int X2 { get; set; }
        public int Y2 { get; set; }
        public Point EndPoint { get => new Point(X2, Y2); set { X2 = value.X; Y2 = value.Y; } }
        internal override void Draw(Graphics g) { using (var p = new Pen(BorderColor, BorderWidth) { DashStyle = BorderStyle }) g.DrawLine(p, X1, Y1, X2, Y2); }
    }
    public class ShapeCollection : IEnumerable<Shape>
    {
        private readonly List<Shape> list = new List<Shape>(); private readonly ShapeContainer owner;
        internal ShapeCollection(ShapeContainer o) { owner = o; }
        public void Add(Shape s) { s.Parent = owner; list.Add(s); owner.Invalidate(); }
        public void AddRange(Shape[] shapes) { foreach (var s in shapes) Add(s); }
        public void Remove(Shape s) { list.Remove(s); owner.Invalidate(); }
        public int Count => list.Count;
        public Shape this[int i] => list[i];
        public IEnumerator<Shape> GetEnumerator() => list.GetEnumerator();
        IEnumerator IEnumerable.GetEnumerator() => GetEnumerator();
    }
    public class ShapeContainer : UserControl
    {
        public ShapeContainer() { Shapes = new ShapeCollection(this); Dock = DockStyle.Fill; SetStyle(ControlStyles.SupportsTransparentBackColor, true); BackColor = Color.Transparent; }
        public ShapeCollection Shapes { get; }
        protected override void OnPaint(PaintEventArgs e) { base.OnPaint(e); foreach (var s in Shapes) if (s.Visible) s.Draw(e.Graphics); }
    }
    // Control array of line shapes (from the VB6 upgrade): index -> shape.
    public class LineShapeArray : Component, ISupportInitialize
    {
        private readonly Dictionary<short, LineShape> items = new Dictionary<short, LineShape>();
        public LineShapeArray() { }
        public LineShapeArray(IContainer c) { c?.Add(this); }
        public void SetIndex(LineShape s, short index) => items[index] = s;
        public short GetIndex(LineShape s) { foreach (var kv in items) if (kv.Value == s) return kv.Key; return -1; }
        public LineShape this[short index] => items[index];
        public int Count => items.Count;
        public void BeginInit() { }
        public void EndInit() { }
    }
}
