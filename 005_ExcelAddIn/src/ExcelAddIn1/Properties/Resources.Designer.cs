namespace ExcelAddIn1.Properties
{
    /// <summary>
    /// 强类型资源类：报表设计器的图标
    /// </summary>
    [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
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
                    resourceMan = new global::System.Resources.ResourceManager("ExcelAddIn1.Properties.Resources", typeof(Resources).Assembly);
                }
                return resourceMan;
            }
        }

        internal static global::System.Globalization.CultureInfo Culture
        {
            get { return resourceCulture; }
            set { resourceCulture = value; }
        }

        internal static System.Drawing.Bitmap Head
        {
            get
            {
                object obj = ResourceManager.GetObject("Head", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }

        internal static System.Drawing.Bitmap Template
        {
            get
            {
                object obj = ResourceManager.GetObject("Template", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }

        internal static System.Drawing.Bitmap _124
        {
            get
            {
                object obj = ResourceManager.GetObject("124", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }

        internal static System.Drawing.Bitmap _1268912192_folderopen1
        {
            get
            {
                object obj = ResourceManager.GetObject("1268912192_folderopen1", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }

        internal static System.Drawing.Bitmap _1268912296_mail_new
        {
            get
            {
                object obj = ResourceManager.GetObject("1268912296_mail_new", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }

        internal static System.Drawing.Bitmap _1268962962_3floppy_unmount
        {
            get
            {
                object obj = ResourceManager.GetObject("1268962962_3floppy_unmount", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }

        internal static System.Drawing.Bitmap _1268963279_database_delete
        {
            get
            {
                object obj = ResourceManager.GetObject("1268963279_database_delete", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }

        internal static System.Drawing.Bitmap _1268963413_database_add
        {
            get
            {
                object obj = ResourceManager.GetObject("1268963413_database_add", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }

        internal static System.Drawing.Bitmap _1268963738_show
        {
            get
            {
                object obj = ResourceManager.GetObject("1268963738_show", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }

        internal static System.Drawing.Bitmap _1268963744_hide
        {
            get
            {
                object obj = ResourceManager.GetObject("1268963744_hide", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }

        internal static System.Drawing.Bitmap _1268984394_configure
        {
            get
            {
                object obj = ResourceManager.GetObject("1268984394_configure", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }

        internal static System.Drawing.Bitmap _1269855154_Stats
        {
            get
            {
                object obj = ResourceManager.GetObject("1269855154_Stats", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }

        internal static System.Drawing.Bitmap _1269855289_chart
        {
            get
            {
                object obj = ResourceManager.GetObject("1269855289_chart", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }

        internal static System.Drawing.Bitmap _1271751831_xml
        {
            get
            {
                object obj = ResourceManager.GetObject("1271751831_xml", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }

        internal static System.Drawing.Bitmap _1271754780_insert_image
        {
            get
            {
                object obj = ResourceManager.GetObject("1271754780_insert_image", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }

        internal static System.Drawing.Bitmap _1273032894_defragmentation
        {
            get
            {
                object obj = ResourceManager.GetObject("1273032894_defragmentation", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }

        internal static System.Drawing.Bitmap _1273033524_table_green_48
        {
            get
            {
                object obj = ResourceManager.GetObject("1273033524_table_green_48", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }

        internal static System.Drawing.Bitmap _1273117940_fileclose
        {
            get
            {
                object obj = ResourceManager.GetObject("1273117940_fileclose", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }

        internal static System.Drawing.Bitmap _1273295812_database_table
        {
            get
            {
                object obj = ResourceManager.GetObject("1273295812_database_table", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }

        internal static System.Drawing.Bitmap _1273824144_package_purge
        {
            get
            {
                object obj = ResourceManager.GetObject("1273824144_package_purge", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }

        internal static System.Drawing.Bitmap _1274088824_BeOS_Customize_wrench
        {
            get
            {
                object obj = ResourceManager.GetObject("1274088824_BeOS_Customize_wrench", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }

        internal static System.Drawing.Bitmap _1276162073_network_server_database
        {
            get
            {
                object obj = ResourceManager.GetObject("1276162073_network_server_database", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }

        internal static System.Drawing.Bitmap erchabiao
        {
            get
            {
                object obj = ResourceManager.GetObject("erchabiao", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }

        internal static System.Drawing.Bitmap filed
        {
            get
            {
                object obj = ResourceManager.GetObject("filed", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }

        internal static System.Drawing.Bitmap foot
        {
            get
            {
                object obj = ResourceManager.GetObject("foot", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }

        internal static System.Drawing.Bitmap freeze
        {
            get
            {
                object obj = ResourceManager.GetObject("freeze", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }

        internal static System.Drawing.Bitmap sanchabiao2
        {
            get
            {
                object obj = ResourceManager.GetObject("sanchabiao2", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }

        internal static System.Drawing.Bitmap tianchong
        {
            get
            {
                object obj = ResourceManager.GetObject("tianchong", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }

        internal static System.Drawing.Bitmap zxtc
        {
            get
            {
                object obj = ResourceManager.GetObject("zxtc", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }

        internal static System.Drawing.Bitmap 截图00
        {
            get
            {
                object obj = ResourceManager.GetObject("截图00", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
    }
}
