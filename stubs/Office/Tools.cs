// Stand-in for the Office add-in runtime (Microsoft.Office.Tools, Microsoft.VisualStudio.Tools.Applications.Runtime,
// Microsoft.VisualStudio.Tools.Office): the add-in base, its custom task panes and the factory. Not the real runtime.
//
// How an add-in sits on it (the generated half of a ThisAddIn writes this, the host drives it):
//   class ThisAddIn : Microsoft.Office.Tools.AddInBase
//     ThisAddIn(SomeFactory factory, IServiceProvider serviceProvider) : base(factory, serviceProvider, "AddIn", "ThisAddIn")
//         { Globals.Factory = factory; }          // SomeFactory: a class deriving from Microsoft.Office.Tools.Factory
//                                                 // (Tools.Word.ApplicationFactory, Tools.Excel.ApplicationFactory)
//     override Initialize()          { base.Initialize(); Application = GetHostItem<App>(typeof(App), "Application");
//                                      Globals.ThisAddIn = this; CustomTaskPanes = Globals.Factory.CreateCustomTaskPaneCollection(null, null, "CustomTaskPanes", "CustomTaskPanes", this); }
//     override FinishInitialization() { InternalStartup(); OnStartup(); }     // OnStartup raises Startup
//     override OnShutdown()           { CustomTaskPanes.Dispose(); base.OnShutdown(); }  // base raises Shutdown
//   Old style: class ThisAddIn : Microsoft.Office.Tools.AddIn, ctor ("AddIn", "ThisAddIn"); the host's service provider
//   then arrives through IEntryPoint.Initialize.
// The host (stubs/OfficeHost, AddInLoader) creates the factory (the type of the constructor's parameter), passes an
// IServiceProvider serving IHostItemProvider (GetHostObject(type, "Application") gives the host's Application), and calls
// through IEntryPoint: Initialize, InitializeDataBindings, then IOfficeEntryPoint.CreateRibbonObjects (by default every
// class of the add-in's assembly deriving from RibbonBase, OfficeRibbon included, made with its parameterless constructor),
// then FinishInitialization, then each ribbon's Load; IEntryPoint.OnShutdown on close.
// A ribbon made with a RibbonFactory registers itself there, so RibbonCollectionBase(factory).GetRibbon<T>() finds it;
// AddInBase.Ribbons and AddInBase.TaskPanes list what the host shows.
using System;
using System.Collections.Generic;
using System.Linq;
using System.Reflection;
using System.Windows.Forms;
using Microsoft.Office.Core;
using Microsoft.Office.Tools.Ribbon;
using Microsoft.VisualStudio.Tools.Applications.Runtime;
using Microsoft.VisualStudio.Tools.Office;

namespace Microsoft.VisualStudio.Tools.Applications.Runtime
{
    /// <summary>What the host calls on an add-in, in this order.</summary>
    public interface IEntryPoint
    {
        void Initialize(IServiceProvider hostContext);
        void InitializeDataBindings();
        void FinishInitialization();
        void OnStartup();
        void OnShutdown();
    }

    /// <summary>The host's service that hands out its objects (the Application) by type and cookie.</summary>
    public interface IHostItemProvider
    {
        object GetHostObject(Type primaryType, string primaryCookie);
    }

    [AttributeUsage(AttributeTargets.Class)]
    public sealed class StartupObjectAttribute : Attribute
    {
        public StartupObjectAttribute(int index) { Index = index; }
        public int Index { get; }
    }
}

namespace Microsoft.VisualStudio.Tools.Office
{
    /// <summary>What the Office host asks of an add-in beyond IEntryPoint: its ribbons.</summary>
    public interface IOfficeEntryPoint
    {
        IRibbonExtension[] CreateRibbonObjects();
    }
}

namespace Microsoft.Office.Tools
{
    /// <summary>Makes the parts of the add-in model; one per add-in, handed to ThisAddIn by the host.</summary>
    public class Factory
    {
        private readonly RibbonFactory ribbonFactory = new RibbonFactory();

        public RibbonFactory GetRibbonFactory()
        {
            return ribbonFactory;
        }

        public CustomTaskPaneCollection CreateCustomTaskPaneCollection(IServiceProvider serviceProvider, object hostContext,
            string primaryCookie, string identifier, object containerComponent)
        {
            return new CustomTaskPaneCollection((AddInBase)containerComponent);
        }
    }

    public partial class AddInBase : IEntryPoint, IOfficeEntryPoint
    {
        private IServiceProvider serviceProvider;
        private readonly Factory factory;
        private readonly List<RibbonBase> ribbons = new List<RibbonBase>();
        internal readonly List<CustomTaskPaneCollection> taskPaneCollections = new List<CustomTaskPaneCollection>();

        public event EventHandler Startup;
        public event EventHandler Shutdown;

        public AddInBase(Factory factory, IServiceProvider serviceProvider, string primaryCookie, string identifier)
        {
            this.factory = factory;
            this.serviceProvider = serviceProvider;
        }

        /// <summary>The ribbons made for this add-in (for the host).</summary>
        public IList<RibbonBase> Ribbons { get { return ribbons; } }

        /// <summary>Every task pane of this add-in's collections (for the host).</summary>
        public IEnumerable<CustomTaskPane> TaskPanes
        {
            get { return taskPaneCollections.SelectMany(c => c.Panes).ToList(); }
        }

        protected T GetHostItem<T>(Type primaryType, string primaryCookie)
        {
            IHostItemProvider provider = (IHostItemProvider)serviceProvider.GetService(typeof(IHostItemProvider));
            return (T)provider.GetHostObject(primaryType, primaryCookie);
        }

        protected virtual void Initialize() { }
        protected virtual void InitializeDataBindings() { }
        protected virtual void FinishInitialization() { }

        protected virtual void OnStartup()
        {
            Startup?.Invoke(this, EventArgs.Empty);
        }

        protected virtual void OnShutdown()
        {
            Shutdown?.Invoke(this, EventArgs.Empty);
        }

        /// <summary>Makes every ribbon class of the add-in's assembly.</summary>
        protected virtual IRibbonExtension[] CreateRibbonObjects()
        {
            return GetType().Assembly.GetTypes()
                .Where(t => typeof(RibbonBase).IsAssignableFrom(t) && !t.IsAbstract
                    && t.GetConstructor(BindingFlags.Instance | BindingFlags.Public | BindingFlags.NonPublic, null, Type.EmptyTypes, null) != null)
                .Select(t => (IRibbonExtension)Activator.CreateInstance(t, true))
                .ToArray();
        }

        void IEntryPoint.Initialize(IServiceProvider hostContext)
        {
            if (serviceProvider == null)
                serviceProvider = hostContext;
            Initialize();
        }

        void IEntryPoint.InitializeDataBindings() { InitializeDataBindings(); }
        void IEntryPoint.FinishInitialization() { FinishInitialization(); }
        void IEntryPoint.OnStartup() { OnStartup(); }
        void IEntryPoint.OnShutdown() { OnShutdown(); }

        IRibbonExtension[] IOfficeEntryPoint.CreateRibbonObjects()
        {
            IRibbonExtension[] made = CreateRibbonObjects();
            foreach (RibbonBase ribbon in made.OfType<RibbonBase>())
            {
                ribbons.Add(ribbon);
                if (factory != null)
                    factory.GetRibbonFactory().Register(ribbon);
            }
            return made;
        }
    }

    /// <summary>Older base of a ThisAddIn, made with cookie and name only; the host's services come through Initialize.</summary>
    public partial class AddIn : AddInBase
    {
        public AddIn(string primaryCookie, string identifier) : base(null, null, primaryCookie, identifier) { }
    }

    public partial class CustomTaskPaneCollection : IDisposable
    {
        internal readonly List<CustomTaskPane> Panes = new List<CustomTaskPane>();

        internal CustomTaskPaneCollection(AddInBase owner)
        {
            if (owner != null)
                owner.taskPaneCollections.Add(this);
        }

        public CustomTaskPane Add(UserControl control, string title)
        {
            CustomTaskPane pane = new CustomTaskPane(control, title);
            Panes.Add(pane);
            return pane;
        }

        public void Dispose()
        {
            foreach (CustomTaskPane pane in Panes.ToList())
                pane.Dispose();
            Panes.Clear();
        }
    }

    /// <summary>A pane holding a user control; the host docks it on its side while Visible.</summary>
    public partial class CustomTaskPane : IDisposable
    {
        private bool visible;
        private MsoCTPDockPosition dockPosition = MsoCTPDockPosition.msoCTPDockPositionRight;

        public event EventHandler VisibleChanged;
        public event EventHandler DockPositionChanged;

        internal CustomTaskPane(UserControl control, string title)
        {
            Control = control;
            Title = title;
            Width = 200; // the width Office gives a docked pane until it is set, whatever the control's size
            Height = control.Height;
        }

        public UserControl Control { get; }
        public string Title { get; }
        public int Width { get; set; }
        public int Height { get; set; }

        public bool Visible
        {
            get { return visible; }
            set
            {
                if (visible == value)
                    return;
                visible = value;
                VisibleChanged?.Invoke(this, EventArgs.Empty);
            }
        }

        public MsoCTPDockPosition DockPosition
        {
            get { return dockPosition; }
            set
            {
                if (dockPosition == value)
                    return;
                dockPosition = value;
                DockPositionChanged?.Invoke(this, EventArgs.Empty);
            }
        }

        public void Dispose()
        {
            Visible = false;
            Control.Dispose();
        }
    }
}
