namespace WordAddIn.Properties
{
    /// <summary>
    /// 厳密に型指定されたリソース クラス (seal32, sign32, shutamp_mini)。
    /// </summary>
    [global::System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "17.0.0.0")]
    [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
    [global::System.Runtime.CompilerServices.CompilerGeneratedAttribute()]
    internal class Resources
    {
        private static global::System.Resources.ResourceManager resourceMan;

        private static global::System.Globalization.CultureInfo resourceCulture;

        internal Resources()
        {
        }

        internal static global::System.Resources.ResourceManager ResourceManager
        {
            get
            {
                if (object.ReferenceEquals(resourceMan, null))
                {
                    resourceMan = new global::System.Resources.ResourceManager("WordAddIn.Properties.Resources", typeof(Resources).Assembly);
                }
                return resourceMan;
            }
        }

        internal static global::System.Globalization.CultureInfo Culture
        {
            get { return resourceCulture; }
            set { resourceCulture = value; }
        }

        internal static System.Drawing.Bitmap seal32
        {
            get { return ((System.Drawing.Bitmap)(ResourceManager.GetObject("seal32", resourceCulture))); }
        }

        internal static System.Drawing.Bitmap shutamp_mini
        {
            get { return ((System.Drawing.Bitmap)(ResourceManager.GetObject("shutamp_mini", resourceCulture))); }
        }

        internal static System.Drawing.Bitmap sign32
        {
            get { return ((System.Drawing.Bitmap)(ResourceManager.GetObject("sign32", resourceCulture))); }
        }
    }
}
