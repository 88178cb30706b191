namespace ExcelAddIn1
{
    sealed partial class Globals
    {
        static ThisAddIn _ThisAddIn;

        private Globals()
        {
        }

        internal static ThisAddIn ThisAddIn
        {
            get { return _ThisAddIn; }
            set
            {
                if (_ThisAddIn == null)
                    _ThisAddIn = value;
                else
                    throw new System.NotSupportedException();
            }
        }
        static ThisRibbonCollection _ThisRibbonCollection;
        internal static ThisRibbonCollection Ribbons
        { 
            get 
            { 
                if (_ThisRibbonCollection == null)
                    _ThisRibbonCollection = new ThisRibbonCollection();
                return _ThisRibbonCollection; 
            } 
        }  
      
    }
}
