// Stand-in for the Office add-in ribbon model (Microsoft.Office.Tools.Ribbon): ribbons, tabs, groups and their controls
// as plain objects; the host (stubs/OfficeHost) shows them as a tool strip and calls PerformClick. Not the real runtime.
// Newer ribbons derive from RibbonBase and make their controls with a RibbonFactory; older ones derive from OfficeRibbon
// and make them with new.
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Linq;
using Microsoft.Office.Core;

namespace Microsoft.Office.Tools.Ribbon
{
    /// <summary>
    /// The ribbon, tab, group and control classes here are plain classes with public constructors.
    /// The layout methods on ribbons, tabs and groups have empty bodies, so they neither hold back
    /// nor redo any layout. A ribbon built with a non-null factory registers itself there, and that
    /// list is the only place GetRibbon looks for a ribbon by class.
    /// </summary>
    public interface IRibbonExtension { }

    public delegate void RibbonControlEventHandler(object sender, RibbonControlEventArgs e);
    public delegate void RibbonUIEventHandler(object sender, RibbonUIEventArgs e);

    public partial class RibbonControlEventArgs : EventArgs
    {
        public RibbonControlEventArgs(RibbonControl control) { Control = control; }
        public RibbonControl Control { get; }
    }

    public partial class RibbonUIEventArgs : EventArgs
    {
        public RibbonUIEventArgs(RibbonBase ribbon) { Ribbon = ribbon; }
        public RibbonBase Ribbon { get; }
    }

    public enum RibbonControlIdType
    {
        Custom = 0,
        Office = 1,
    }

    public partial class RibbonControlId
    {
        public RibbonControlIdType ControlIdType { get; set; }
        public string OfficeId { get; set; }
    }

    /// <summary>Makes the controls of a newer ribbon and keeps the ribbons made with it.</summary>
    public partial class RibbonFactory
    {
        private readonly List<RibbonBase> ribbons = new List<RibbonBase>();

        internal void Register(RibbonBase ribbon)
        {
            if (!ribbons.Contains(ribbon))
                ribbons.Add(ribbon);
        }

        /// <summary>
        /// Returns the first ribbon registered with this factory that is a T or derives from it, in
        /// registration order, or null when none was made with this factory.
        /// </summary>
        internal T Find<T>() where T : RibbonBase
        {
            return ribbons.OfType<T>().FirstOrDefault();
        }

        public RibbonTab CreateRibbonTab() { return new RibbonTab(); }
        public RibbonGroup CreateRibbonGroup() { return new RibbonGroup(); }
        public RibbonButton CreateRibbonButton() { return new RibbonButton(); }
        public RibbonMenu CreateRibbonMenu() { return new RibbonMenu(); }
        public RibbonToggleButton CreateRibbonToggleButton() { return new RibbonToggleButton(); }
    }

    public partial class RibbonBase : Component, IRibbonExtension
    {
        public event RibbonUIEventHandler Load;

        public RibbonBase(RibbonFactory factory)
        {
            Factory = factory;
            Tabs = new List<RibbonTab>();
            if (factory != null)
                factory.Register(this);
        }

        public RibbonFactory Factory { get; }
        public IList<RibbonTab> Tabs { get; }
        public string Name { get; set; }
        public string RibbonType { get; set; }

        public void SuspendLayout() { }
        public void ResumeLayout(bool performLayout) { }
        public void PerformLayout() { }

        /// <summary>Raises Load; the host calls it once the ribbon is shown.</summary>
        public void OnLoad()
        {
            Load?.Invoke(this, new RibbonUIEventArgs(this));
        }
    }

    /// <summary>Older ribbon base, made without a factory.</summary>
    public partial class OfficeRibbon : RibbonBase
    {
        public OfficeRibbon() : base(null) { }
    }

    /// <summary>The ribbons of an add-in by class, as its ThisRibbonCollection reads them.</summary>
    public partial class RibbonCollectionBase
    {
        private readonly RibbonFactory factory;

        protected RibbonCollectionBase(RibbonFactory factory)
        {
            this.factory = factory;
        }

        protected T GetRibbon<T>() where T : RibbonBase
        {
            return factory.Find<T>();
        }
    }

    public partial class RibbonComponent
    {
        public string Name { get; set; }
        public object Tag { get; set; }
    }

    public partial class RibbonTab : RibbonComponent
    {
        public RibbonTab()
        {
            ControlId = new RibbonControlId();
            Groups = new List<RibbonGroup>();
        }

        public RibbonControlId ControlId { get; }
        public IList<RibbonGroup> Groups { get; }
        public string Label { get; set; }
        public bool Visible { get; set; } = true;

        public void SuspendLayout() { }
        public void ResumeLayout(bool performLayout) { }
        public void PerformLayout() { }
    }

    public partial class RibbonGroup : RibbonComponent
    {
        public RibbonGroup()
        {
            Items = new List<RibbonControl>();
        }

        public IList<RibbonControl> Items { get; }
        public string Label { get; set; }
        public bool Visible { get; set; } = true;

        public void SuspendLayout() { }
        public void ResumeLayout(bool performLayout) { }
        public void PerformLayout() { }
    }

    public partial class RibbonControl : RibbonComponent
    {
        public string Label { get; set; }
        public bool Visible { get; set; } = true;
        public bool Enabled { get; set; } = true;
        public string ScreenTip { get; set; }
        public string SuperTip { get; set; }
        public bool ShowLabel { get; set; } = true;

        /// <summary>What a click on the control does (the host calls it).</summary>
        public virtual void PerformClick() { }
    }

    public partial class RibbonButton : RibbonControl
    {
        public event RibbonControlEventHandler Click;

        public Image Image { get; set; }
        public string ImageName { get; set; }
        public bool ShowImage { get; set; }
        public string OfficeImageId { get; set; }
        public RibbonControlSize ControlSize { get; set; }

        public override void PerformClick()
        {
            Click?.Invoke(this, new RibbonControlEventArgs(this));
        }
    }

    public partial class RibbonToggleButton : RibbonButton
    {
        public bool Checked { get; set; }

        public override void PerformClick()
        {
            Checked = !Checked;
            base.PerformClick();
        }
    }

    public partial class RibbonCheckBox : RibbonControl
    {
        public event RibbonControlEventHandler Click;

        public bool Checked { get; set; }

        public override void PerformClick()
        {
            Checked = !Checked;
            Click?.Invoke(this, new RibbonControlEventArgs(this));
        }
    }

    public partial class RibbonMenu : RibbonControl
    {
        public RibbonMenu()
        {
            Items = new List<RibbonControl>();
        }

        public IList<RibbonControl> Items { get; }
        public Image Image { get; set; }
        public bool ShowImage { get; set; }
        public string OfficeImageId { get; set; }
        public RibbonControlSize ControlSize { get; set; }
    }

    /// <summary>A button with a menu of further controls.</summary>
    public partial class RibbonSplitButton : RibbonButton
    {
        public RibbonSplitButton()
        {
            Items = new List<RibbonControl>();
        }

        public IList<RibbonControl> Items { get; }
    }

    public partial class RibbonSeparator : RibbonControl { }
}
