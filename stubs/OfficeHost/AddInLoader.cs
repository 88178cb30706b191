// Stand-in for the part of the Office host programs (Word, Excel) that loads an add-in the way the add-in runtime does:
// makes the host's Application (a new document, or the workbook FILE), finds the add-in's ThisAddIn class, makes it
// with its factory and the host's services, and runs Initialize, the ribbons, FinishInitialization (Startup) and the
// ribbons' Load. Used by the window (Program) and by tests, without a window.
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Reflection;
using Microsoft.Office.Tools;
using Microsoft.Office.Tools.Ribbon;
using Microsoft.VisualStudio.Tools.Applications.Runtime;
using Microsoft.VisualStudio.Tools.Office;
using Excel = Microsoft.Office.Interop.Excel;
using Word = Microsoft.Office.Interop.Word;

namespace OfficeHost
{
    /// <summary>An add-in running in the host: its object, the host's Application, its ribbons and task panes.</summary>
    public sealed class HostedAddIn
    {
        internal HostedAddIn(object application, AddInBase addIn)
        {
            Application = application;
            AddIn = addIn;
        }

        public object Application { get; }
        public AddInBase AddIn { get; }
        public IList<RibbonBase> Ribbons { get { return AddIn.Ribbons; } }
        public IEnumerable<CustomTaskPane> TaskPanes { get { return AddIn.TaskPanes; } }

        /// <summary>The ribbon control of this name on any of the add-in's ribbons, or null.</summary>
        public RibbonControl FindControl(string name)
        {
            return AllControls().FirstOrDefault(c => c.Name == name);
        }

        public IEnumerable<RibbonControl> AllControls()
        {
            return Ribbons.SelectMany(r => r.Tabs).SelectMany(t => t.Groups).SelectMany(g => Flatten(g.Items));
        }

        private static IEnumerable<RibbonControl> Flatten(IEnumerable<RibbonControl> items)
        {
            foreach (RibbonControl c in items)
            {
                yield return c;
                foreach (RibbonControl child in Flatten(ChildItems(c)))
                    yield return child;
            }
        }

        /// <summary>The controls a menu-like control holds (any control with an Items list of controls).</summary>
        public static IEnumerable<RibbonControl> ChildItems(RibbonControl control)
        {
            PropertyInfo items = control.GetType().GetProperty("Items");
            return (items == null ? null : items.GetValue(control) as IEnumerable<RibbonControl>) ?? Enumerable.Empty<RibbonControl>();
        }

        /// <summary>Closing: the add-in's Shutdown.</summary>
        public void Shutdown()
        {
            ((IEntryPoint)AddIn).OnShutdown();
        }
    }

    public static class AddInLoader
    {
        /// <summary>The host's Application: Word with a new document, Excel with FILE opened (or a new workbook).</summary>
        public static object CreateApplication(string kind, string file)
        {
            if (kind == "word")
            {
                Word.Application word = new Word.Application();
                Word.Document doc = word.Documents.Add();
                if (!string.IsNullOrEmpty(file) && File.Exists(file))
                    doc.Content.Text = File.ReadAllText(file);
                return word;
            }
            if (kind == "excel")
            {
                Excel.Application excel = new Excel.Application();
                if (string.IsNullOrEmpty(file))
                    excel.Workbooks.Add();
                else
                    excel.Workbooks.Open(file);
                return excel;
            }
            throw new ArgumentException("kind is excel or word: " + kind);
        }

        public static HostedAddIn Load(string kind, string addInPath, string file)
        {
            return Load(CreateApplication(kind, file), Assembly.LoadFrom(addInPath));
        }

        public static HostedAddIn Load(object application, Assembly addInAssembly)
        {
            ResolveFrom(Path.GetDirectoryName(addInAssembly.Location));
            Type type = FindAddInType(addInAssembly);
            HostServices services = new HostServices(application);
            ConstructorInfo ctor = type.GetConstructors(BindingFlags.Instance | BindingFlags.Public | BindingFlags.NonPublic)
                .OrderByDescending(c => c.GetParameters().Length).First();
            object[] args = ctor.GetParameters().Select(p => Argument(p, services)).ToArray();
            AddInBase addIn = (AddInBase)ctor.Invoke(args);

            IEntryPoint entry = addIn;
            entry.Initialize(services);
            entry.InitializeDataBindings();
            ((IOfficeEntryPoint)addIn).CreateRibbonObjects();
            entry.FinishInitialization();
            foreach (RibbonBase ribbon in addIn.Ribbons)
                ribbon.OnLoad();
            return new HostedAddIn(application, addIn);
        }

        /// <summary>The add-in's own libraries are found in its folder, whatever version it asks for.</summary>
        private static void ResolveFrom(string folder)
        {
            AppDomain.CurrentDomain.AssemblyResolve += (sender, e) =>
            {
                string name = new AssemblyName(e.Name).Name;
                Assembly loaded = AppDomain.CurrentDomain.GetAssemblies().FirstOrDefault(a => a.GetName().Name == name);
                if (loaded != null)
                    return loaded;
                string path = Path.Combine(folder, name + ".dll");
                return File.Exists(path) ? Assembly.LoadFrom(path) : null;
            };
        }

        private static Type FindAddInType(Assembly assembly)
        {
            Type[] types;
            try
            {
                types = assembly.GetTypes();
            }
            catch (ReflectionTypeLoadException ex)
            {
                // types that need a library this machine lacks (the report designer's WPF windows under Mono) are left out
                types = ex.Types.Where(t => t != null).ToArray();
            }
            Type[] candidates = types.Where(IsAddIn).ToArray();
            return candidates.FirstOrDefault(t => t.GetCustomAttributes(typeof(StartupObjectAttribute), false).Length > 0)
                ?? candidates.FirstOrDefault(t => t.Name == "ThisAddIn")
                ?? candidates.First();
        }

        private static bool IsAddIn(Type t)
        {
            try
            {
                return typeof(AddInBase).IsAssignableFrom(t) && !t.IsAbstract;
            }
            catch (TypeLoadException)
            {
                return false; // a type whose fields need such a library
            }
        }

        private static object Argument(ParameterInfo p, HostServices services)
        {
            if (p.ParameterType == typeof(IServiceProvider))
                return services;
            if (typeof(Factory).IsAssignableFrom(p.ParameterType))
                return Activator.CreateInstance(p.ParameterType, true);
            if (p.ParameterType == typeof(string))
                return p.Name;
            return null;
        }

        private sealed class HostServices : IServiceProvider, IHostItemProvider
        {
            private readonly object application;

            public HostServices(object application)
            {
                this.application = application;
            }

            public object GetService(Type serviceType)
            {
                return serviceType == typeof(IHostItemProvider) ? this : null;
            }

            public object GetHostObject(Type primaryType, string primaryCookie)
            {
                if (primaryCookie == "Application" && primaryType.IsInstanceOfType(application))
                    return application;
                throw new ArgumentException("The host has no " + primaryCookie + " of type " + primaryType);
            }
        }
    }
}
