// Stand-in for DevExpress.XtraNavBar: a NavBarControl whose groups each show a caption bar and, when expanded, their control container.
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;

namespace DevExpress.XtraNavBar
{
    public enum NavBarGroupStyle
    {
        Default,
        ControlContainer
    }

    public class NavBarGroupControlContainer : Panel
    {
    }

    public class NavBarGroup : Component
    {
        internal NavBarControl Owner;
        private bool expanded;

        public string Caption { get; set; }
        public string Name { get; set; }
        public NavBarGroupControlContainer ControlContainer { get; set; }
        public int GroupClientHeight { get; set; }
        public NavBarGroupStyle GroupStyle { get; set; }
        public Image SmallImage { get; set; }

        public bool Expanded
        {
            get { return expanded; }
            set
            {
                expanded = value;
                if (Owner != null)
                    Owner.ArrangeGroups();
            }
        }
    }

    public class NavBarGroupCollection : List<NavBarGroup>
    {
        private readonly NavBarControl owner;

        internal NavBarGroupCollection(NavBarControl owner)
        {
            this.owner = owner;
        }

        public new void AddRange(IEnumerable<NavBarGroup> groups)
        {
            foreach (NavBarGroup group in groups)
            {
                group.Owner = owner;
                Add(group);
            }
            owner.ArrangeGroups();
        }
    }

    public class OptionsNavPane
    {
        /// <summary>
        /// ExpandedWidth is stored but never read here, so it has no effect on the bar, unlike
        /// DevExpress.
        /// </summary>
        public int ExpandedWidth { get; set; }
    }

    public class NavBarControl : Panel, ISupportInitialize
    {
        private readonly NavBarGroupCollection groups;
        private readonly Dictionary<NavBarGroup, Button> headers = new Dictionary<NavBarGroup, Button>();
        private readonly OptionsNavPane optionsNavPane = new OptionsNavPane();

        public NavBarControl()
        {
            groups = new NavBarGroupCollection(this);
            AutoScroll = true;
        }

        public NavBarGroupCollection Groups { get { return groups; } }
        public OptionsNavPane OptionsNavPane { get { return optionsNavPane; } }
        public NavBarGroup ActiveGroup { get; set; }
        public object ContentButtonHint { get; set; }
        /// <summary>
        /// View and ContentButtonHint are only stored and change nothing here, unlike DevExpress,
        /// where View sets how the bar is drawn.
        /// </summary>
        public object View { get; set; }

        /// <summary>
        /// Does nothing here, unlike DevExpress, where it defers layout updates until EndInit.
        /// </summary>
        public void BeginInit()
        {
        }

        public void EndInit()
        {
            ArrangeGroups();
        }

        internal void ArrangeGroups()
        {
            SuspendLayout();
            Controls.Clear();
            // Docked controls lay out from the last added: the open group's container, added first, fills what the
            // captions leave, those down to the open group's docked at the top and those after it at the bottom.
            int open = groups.FindIndex(g => g.Expanded && g.ControlContainer != null);
            if (open >= 0)
            {
                groups[open].ControlContainer.Dock = DockStyle.Fill;
                Controls.Add(groups[open].ControlContainer);
            }
            int last = open >= 0 ? open : groups.Count - 1;
            for (int i = last + 1; i < groups.Count; i++)
                Controls.Add(Header(groups[i], DockStyle.Bottom));
            for (int i = last; i >= 0; i--)
                Controls.Add(Header(groups[i], DockStyle.Top));
            ResumeLayout(true);
        }

        private Button Header(NavBarGroup group, DockStyle dock)
        {
            Button header;
            if (!headers.TryGetValue(group, out header))
            {
                header = new Button();
                header.Height = 24;
                header.TextAlign = ContentAlignment.MiddleLeft;
                header.ImageAlign = ContentAlignment.MiddleLeft;
                header.TextImageRelation = TextImageRelation.ImageBeforeText;
                NavBarGroup g = group;
                header.Click += delegate { ToggleGroup(g); };
                headers.Add(group, header);
            }
            header.Dock = dock;
            header.Text = group.Caption;
            header.Image = group.SmallImage;
            return header;
        }

        private void ToggleGroup(NavBarGroup group)
        {
            bool open = !group.Expanded;
            foreach (NavBarGroup g in groups)
                g.Expanded = false;
            group.Expanded = open;
            if (open)
                ActiveGroup = group;
        }
    }
}

namespace DevExpress.XtraNavBar.ViewInfo
{
    public class StandardSkinExplorerBarViewInfoRegistrator
    {
        /// <summary>
        /// The skin name is ignored here; DevExpress uses it to choose the skin the bar is drawn
        /// with.
        /// </summary>
        public StandardSkinExplorerBarViewInfoRegistrator(string skinName)
        {
        }
    }
}
