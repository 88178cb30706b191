// Stand-in for the PropertyGridEx control library: PropertyGridEx (a PropertyGrid whose Item is a CustomPropertyCollection),
// CustomProperty, CustomPropertyCollection (its own type descriptor) and UICustomEventEditor.OnClick.
using System;
using System.Collections;
using System.ComponentModel;
using System.Drawing;
using System.Drawing.Design;
using System.Reflection;
using System.Windows.Forms;

namespace PropertyGridEx
{
    public class PropertyGridEx : PropertyGrid
    {
        private readonly CustomPropertyCollection item = new CustomPropertyCollection();

        public PropertyGridEx()
        {
            ToolbarVisible = false;
        }

        [Browsable(false)]
        public CustomPropertyCollection Item
        {
            get { return item; }
        }

        /// <summary>
        /// This stub only stores the value, whereas the library's grid shows Item's properties when
        /// it is set to true.
        /// </summary>
        public bool ShowCustomProperties { get; set; }

        // The grid's own description pane (title and text labels) and tool strip.
        [Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public Label DocCommentTitle
        {
            get { return DocLabel(0); }
        }

        [Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public Label DocCommentDescription
        {
            get { return DocLabel(1); }
        }

        public Image DocCommentImage { get; set; }

        [Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public ToolStrip ToolStrip
        {
            get
            {
                foreach (Control c in Controls)
                    if (c is ToolStrip)
                        return (ToolStrip)c;
                return fallbackStrip;
            }
        }

        private readonly ToolStrip fallbackStrip = new ToolStrip();
        private readonly Label[] fallbackLabels = { new Label(), new Label() };

        private Label DocLabel(int index)
        {
            foreach (Control c in Controls)
            {
                if (c.GetType().Name != "DocComment")
                    continue;
                int found = 0;
                foreach (Control l in c.Controls)
                    if (l is Label && found++ == index)
                        return (Label)l;
            }
            return fallbackLabels[index];
        }
    }

    public class UICustomEventEditor : UITypeEditor
    {
        public delegate object OnClick(object sender, EventArgs e);

        public override UITypeEditorEditStyle GetEditStyle(ITypeDescriptorContext context)
        {
            return UITypeEditorEditStyle.Modal;
        }

        public override object EditValue(ITypeDescriptorContext context, IServiceProvider provider, object value)
        {
            CustomProperty.Descriptor descriptor = context == null ? null : context.PropertyDescriptor as CustomProperty.Descriptor;
            if (descriptor == null || descriptor.Property.OnClickHandler == null)
                return value;
            object result = descriptor.Property.OnClickHandler(descriptor.Property, EventArgs.Empty);
            return result ?? value;
        }
    }

    public class CustomProperty
    {
        private object value;
        private object datasource;

        public CustomProperty(string name, string displayName, object value, object defaultValue, bool isReadOnly,
            string category, string description, bool visible)
        {
            Name = name;
            DisplayName = displayName;
            this.value = value;
            DefaultValue = defaultValue;
            IsReadOnly = isReadOnly;
            Category = category;
            Description = description;
            Visible = visible;
        }

        public string Name { get; set; }
        public string DisplayName { get; set; }
        public object DefaultValue { get; set; }
        public bool IsReadOnly { get; set; }
        public string Category { get; set; }
        public string Description { get; set; }
        public bool Visible { get; set; }
        public string DisplayMember { get; set; }
        public string ValueMember { get; set; }

        internal UICustomEventEditor.OnClick OnClickHandler;

        public event UICustomEventEditor.OnClick OnClick
        {
            add { OnClickHandler += value; }
            remove { OnClickHandler -= value; }
        }

        public object Value
        {
            get { return value; }
            set { this.value = value; }
        }

        // A list of choices: the grid offers their DisplayMember texts, and Value holds the text chosen
        // (a value given as the ValueMember of a choice is shown as that choice's text).
        public object Datasource
        {
            get { return datasource; }
            set
            {
                datasource = value;
                string text = TextOf(this.value);
                if (text != null)
                    this.value = text;
            }
        }

        internal ArrayList Choices()
        {
            ArrayList texts = new ArrayList();
            IEnumerable items = datasource as IEnumerable;
            if (items == null)
                return texts;
            foreach (object o in items)
                texts.Add(Member(o, DisplayMember));
            return texts;
        }

        private string TextOf(object raw)
        {
            IEnumerable items = datasource as IEnumerable;
            if (items == null || raw == null)
                return null;
            string s = raw.ToString();
            foreach (object o in items)
            {
                if (Convert.ToString(Member(o, ValueMember)) == s || Convert.ToString(Member(o, DisplayMember)) == s)
                    return Convert.ToString(Member(o, DisplayMember));
            }
            return null;
        }

        private static object Member(object o, string member)
        {
            if (string.IsNullOrEmpty(member))
                return o;
            PropertyInfo p = o.GetType().GetProperty(member);
            return p == null ? o : p.GetValue(o, null);
        }

        internal class Descriptor : PropertyDescriptor
        {
            internal readonly CustomProperty Property;

            internal Descriptor(CustomProperty property, string name, Attribute[] attributes)
                : base(name, attributes)
            {
                Property = property;
            }

            public override string DisplayName { get { return Property.DisplayName; } }
            public override string Category { get { return Property.Category; } }
            public override string Description { get { return Property.Description; } }
            public override bool IsReadOnly { get { return Property.IsReadOnly; } }
            public override Type ComponentType { get { return typeof(CustomPropertyCollection); } }

            public override Type PropertyType
            {
                get { return Property.value == null || Property.datasource != null ? typeof(string) : Property.value.GetType(); }
            }

            public override TypeConverter Converter
            {
                get { return Property.datasource != null ? new ChoiceConverter(Property) : base.Converter; }
            }

            public override object GetEditor(Type editorBaseType)
            {
                if (editorBaseType == typeof(UITypeEditor) && Property.OnClickHandler != null)
                    return new UICustomEventEditor();
                return base.GetEditor(editorBaseType);
            }

            public override bool CanResetValue(object component) { return false; }
            public override void ResetValue(object component) { }
            public override bool ShouldSerializeValue(object component) { return false; }
            public override object GetValue(object component) { return Property.value; }
            public override void SetValue(object component, object value) { Property.value = value; }
        }

        private class ChoiceConverter : StringConverter
        {
            private readonly CustomProperty property;

            internal ChoiceConverter(CustomProperty property)
            {
                this.property = property;
            }

            public override bool GetStandardValuesSupported(ITypeDescriptorContext context) { return true; }
            public override bool GetStandardValuesExclusive(ITypeDescriptorContext context) { return true; }

            public override StandardValuesCollection GetStandardValues(ITypeDescriptorContext context)
            {
                return new StandardValuesCollection(property.Choices());
            }
        }
    }

    public class CustomPropertyCollection : CollectionBase, ICustomTypeDescriptor
    {
        public CustomProperty this[int index]
        {
            get { return (CustomProperty)List[index]; }
        }

        public int Add(string name, string displayName, object value, object defaultValue, bool isReadOnly,
            string category, string description, bool visible)
        {
            return List.Add(new CustomProperty(name, displayName, value, defaultValue, isReadOnly, category, description, visible));
        }

        public PropertyDescriptorCollection GetProperties(Attribute[] attributes)
        {
            PropertyDescriptorCollection result = new PropertyDescriptorCollection(null);
            foreach (CustomProperty p in List)
            {
                if (p.Visible)
                    result.Add(new CustomProperty.Descriptor(p, p.Name + "#" + result.Count, attributes));
            }
            return result;
        }

        public PropertyDescriptorCollection GetProperties() { return GetProperties(null); }
        public AttributeCollection GetAttributes() { return TypeDescriptor.GetAttributes(this, true); }
        public string GetClassName() { return TypeDescriptor.GetClassName(this, true); }
        public string GetComponentName() { return TypeDescriptor.GetComponentName(this, true); }
        public TypeConverter GetConverter() { return TypeDescriptor.GetConverter(this, true); }
        public EventDescriptor GetDefaultEvent() { return TypeDescriptor.GetDefaultEvent(this, true); }
        public PropertyDescriptor GetDefaultProperty() { return null; }
        public object GetEditor(Type editorBaseType) { return TypeDescriptor.GetEditor(this, editorBaseType, true); }
        public EventDescriptorCollection GetEvents(Attribute[] attributes) { return TypeDescriptor.GetEvents(this, attributes, true); }
        public EventDescriptorCollection GetEvents() { return TypeDescriptor.GetEvents(this, true); }
        public object GetPropertyOwner(PropertyDescriptor pd) { return this; }
    }
}
