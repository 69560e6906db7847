// Stand-in for the ComponentOne split container (namespace C1.Win.C1SplitContainer) as parts 014 (EditVehiclesForm)
// and 015 (LCStationMap, PanelLayoutHelper) call it. The panels are laid out in the order they were added: each one but
// the last is docked to a side of the space the earlier ones left, at its own width or height, or at its SizeRatio
// (per cent of that space less the splitter) while KeepRelativeSize is on; the last one fills the rest. The gaps
// between them are splitters that the mouse drags. A panel with a Text shows it as a caption bar.
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;

namespace C1.Framework
{
    public enum AutoSizeElement { None, Width, Height, Both }
}

namespace C1.Win.C1SplitContainer
{
    public enum PanelDockStyle { Top, Bottom, Left, Right }

    public class C1SplitContainer : Control, ISupportInitialize
    {
        private readonly List<Splitter> _splitters = new List<Splitter>();
        private Splitter _dragging;
        internal bool Initializing;

        public C1SplitContainer()
        {
            Panels = new PanelCollection(this);
            SetStyle(ControlStyles.ResizeRedraw, true);
        }

        public PanelCollection Panels { get; }
        public int SplitterWidth { get; set; } = 4;
        public Color CollapsingCueColor { get; set; }
        public C1.Framework.AutoSizeElement AutoSizeElement { get; set; }
        public bool UseParentVisualStyle { get; set; } = true;

        void ISupportInitialize.BeginInit() { Initializing = true; }
        void ISupportInitialize.EndInit() { Initializing = false; PerformLayout(); }

        private sealed class Splitter
        {
            internal C1SplitterPanel Panel;
            internal Rectangle Bounds;
        }

        protected override void OnLayout(LayoutEventArgs e)
        {
            base.OnLayout(e);
            _splitters.Clear();
            Rectangle rest = ClientRectangle;
            List<C1SplitterPanel> shown = Panels.Where(p => p.Visible).ToList();
            for (int i = 0; i < shown.Count; i++)
            {
                C1SplitterPanel p = shown[i];
                if (i == shown.Count - 1)
                {
                    p.Place(rest, 0);
                    break;
                }
                bool across = p.Dock == PanelDockStyle.Left || p.Dock == PanelDockStyle.Right;
                int available = (across ? rest.Width : rest.Height) - SplitterWidth;
                int size = p.KeepRelativeSize && p.SizeRatio > 0 ? (int)Math.Round(available * p.SizeRatio / 100) : across ? p.Width : p.Height;
                size = Math.Max(0, Math.Min(Math.Max(size, across ? p.MinWidth : p.MinHeight), available));
                Rectangle own, gap;
                switch (p.Dock)
                {
                    case PanelDockStyle.Left:
                        own = new Rectangle(rest.X, rest.Y, size, rest.Height);
                        gap = new Rectangle(own.Right, rest.Y, SplitterWidth, rest.Height);
                        rest = new Rectangle(gap.Right, rest.Y, rest.Width - size - SplitterWidth, rest.Height);
                        break;
                    case PanelDockStyle.Right:
                        own = new Rectangle(rest.Right - size, rest.Y, size, rest.Height);
                        gap = new Rectangle(own.X - SplitterWidth, rest.Y, SplitterWidth, rest.Height);
                        rest = new Rectangle(rest.X, rest.Y, rest.Width - size - SplitterWidth, rest.Height);
                        break;
                    case PanelDockStyle.Bottom:
                        own = new Rectangle(rest.X, rest.Bottom - size, rest.Width, size);
                        gap = new Rectangle(rest.X, own.Y - SplitterWidth, rest.Width, SplitterWidth);
                        rest = new Rectangle(rest.X, rest.Y, rest.Width, rest.Height - size - SplitterWidth);
                        break;
                    default:
                        own = new Rectangle(rest.X, rest.Y, rest.Width, size);
                        gap = new Rectangle(rest.X, own.Bottom, rest.Width, SplitterWidth);
                        rest = new Rectangle(rest.X, gap.Bottom, rest.Width, rest.Height - size - SplitterWidth);
                        break;
                }
                p.Place(own, available);
                _splitters.Add(new Splitter { Panel = p, Bounds = gap });
            }
        }

        protected override void OnMouseDown(MouseEventArgs e)
        {
            base.OnMouseDown(e);
            if (e.Button == MouseButtons.Left) _dragging = _splitters.FirstOrDefault(s => s.Bounds.Contains(e.Location));
        }

        protected override void OnMouseMove(MouseEventArgs e)
        {
            base.OnMouseMove(e);
            if (_dragging == null)
            {
                Splitter over = _splitters.FirstOrDefault(s => s.Bounds.Contains(e.Location));
                Cursor = over == null ? Cursors.Default : over.Panel.Across ? Cursors.VSplit : Cursors.HSplit;
                return;
            }
            C1SplitterPanel p = _dragging.Panel;
            switch (p.Dock)
            {
                case PanelDockStyle.Left: p.Drag(e.X - p.Left); break;
                case PanelDockStyle.Right: p.Drag(p.Right - e.X); break;
                case PanelDockStyle.Bottom: p.Drag(p.Bottom - e.Y); break;
                default: p.Drag(e.Y - p.Top); break;
            }
        }

        protected override void OnMouseUp(MouseEventArgs e)
        {
            base.OnMouseUp(e);
            _dragging = null;
        }
    }

    public class PanelCollection : IEnumerable<C1SplitterPanel>
    {
        private readonly List<C1SplitterPanel> _panels = new List<C1SplitterPanel>();
        private readonly C1SplitContainer _owner;
        internal PanelCollection(C1SplitContainer owner) { _owner = owner; }

        public void Add(C1SplitterPanel panel)
        {
            panel.Owner = _owner;
            _panels.Add(panel);
            _owner.Controls.Add(panel);
        }

        public IEnumerator<C1SplitterPanel> GetEnumerator() { return _panels.GetEnumerator(); }
        IEnumerator IEnumerable.GetEnumerator() { return GetEnumerator(); }
    }

    /// <summary>A panel of a split container. Width, Height and Visible are its own settings, which the container lays out.</summary>
    public class C1SplitterPanel : Panel
    {
        private const int CaptionHeight = 20;
        internal C1SplitContainer Owner;
        private int _width, _height, _available;
        private bool _visible = true;

        public new PanelDockStyle Dock { get; set; }
        public double SizeRatio { get; set; }
        public bool KeepRelativeSize { get; set; } = true;
        /// <summary>
        /// Collapsible is only stored. The container here draws no collapse button and reads no
        /// CollapsingCueColor, while in C1SplitContainer a collapsible panel can be folded away at
        /// its splitter.
        /// </summary>
        public bool Collapsible { get; set; }
        public int MinWidth { get; set; }
        public int MinHeight { get; set; }
        internal bool Across { get { return Dock == PanelDockStyle.Left || Dock == PanelDockStyle.Right; } }

        public new int Width { get { return _width; } set { _width = value; Resized(value); } }
        public new int Height { get { return _height; } set { _height = value; Resized(value); } }

        public new bool Visible
        {
            get { return _visible; }
            set { _visible = value; base.Visible = value; Owner?.PerformLayout(); }
        }

        /// <summary>A size set from code, after the form is set up, moves the panel's ratio with it.</summary>
        private void Resized(int size)
        {
            if (Owner == null || Owner.Initializing) return;
            if (_available > 0 && KeepRelativeSize && SizeRatio > 0) SizeRatio = size * 100.0 / _available;
            Owner.PerformLayout();
        }

        internal void Drag(int size)
        {
            size = Math.Max(Across ? MinWidth : MinHeight, Math.Min(size, _available));
            if (Across) Width = size; else Height = size;
        }

        internal void Place(Rectangle bounds, int available)
        {
            _available = available;
            _width = bounds.Width;
            _height = bounds.Height;
            SetBounds(bounds.X, bounds.Y, bounds.Width, bounds.Height);
        }

        protected override void OnTextChanged(EventArgs e)
        {
            base.OnTextChanged(e);
            Padding = new Padding(0, string.IsNullOrEmpty(Text) ? 0 : CaptionHeight, 0, 0);
            Invalidate();
        }

        protected override void OnPaint(PaintEventArgs e)
        {
            base.OnPaint(e);
            if (string.IsNullOrEmpty(Text)) return;
            var caption = new Rectangle(0, 0, ClientSize.Width, CaptionHeight);
            e.Graphics.FillRectangle(SystemBrushes.ControlDark, caption);
            TextRenderer.DrawText(e.Graphics, Text, Font, caption, SystemColors.ControlLightLight, TextFormatFlags.Left | TextFormatFlags.VerticalCenter);
        }
    }
}
