// Stand-in for the ComponentOne docking tabs (namespace C1.Win.C1Command) as part 015 calls them (uscEditFDR,
// CalculateOverlaysWorkflow): a TabControl of pages; hiding a page's tab takes the page out of the control and showing
// it puts it back where it stood among the other pages.
using System;
using System.ComponentModel;
using System.Windows.Forms;

namespace C1.Win.C1Command
{
    public class C1DockingTab : TabControl, ISupportInitialize
    {
        void ISupportInitialize.BeginInit() { }
        void ISupportInitialize.EndInit() { }

        // Mono's ErrorProvider puts its icon into the parent of the control it marks; a tab control holds pages only.
        protected override Control.ControlCollection CreateControlsInstance() => new Pages(this);

        private sealed class Pages : TabControl.ControlCollection
        {
            internal Pages(C1DockingTab owner) : base(owner) { }
            public override void Add(Control value) { if (value is TabPage) base.Add(value); }
            public override void SetChildIndex(Control child, int newIndex) { if (Contains(child)) base.SetChildIndex(child, newIndex); }
        }
    }

    public class C1DockingTabPage : TabPage
    {
        private C1DockingTab _owner;
        private int _index;
        private bool _tabVisible = true;

        public string CaptionText { get; set; }

        public bool TabVisible
        {
            get { return _tabVisible; }
            set
            {
                if (value == _tabVisible) return;
                _tabVisible = value;
                if (!value)
                {
                    _owner = Parent as C1DockingTab;
                    if (_owner == null) return;
                    _index = _owner.TabPages.IndexOf(this);
                    _owner.TabPages.Remove(this);
                }
                else if (_owner != null)
                {
                    _owner.TabPages.Insert(Math.Min(_index, _owner.TabPages.Count), this);
                }
            }
        }
    }
}
