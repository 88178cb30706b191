/*
 * Describes fonts as string records keyed by ID and keeps them in a non-generic collection whose
 * lookups compare ID values rather than object identity. Family and Size start empty; Color and
 * Style start null.
 */
using System.Collections;

namespace ExcelAddIn1
{
    public class FontClass
    {
        private string   id = "";
        private string _Family = "";
        private string  _Size ="";
		  private string _Color;
		  private string  style ;
		  
		 public string  ID 
		 {
		   get {return id ;} 
		   set {id =value ;}
		 }
		 
		 public string  Family 
		 {
		   get {return _Family ;} 
		   set {_Family =value ;}
		 }
	 
		 public string  Size 
		 {
		   get {return _Size ;} 
		   set {_Size =value ;}
		 }

		 public string Color
		 {
			 get { return _Color; }
			 set { _Color = value; }
		 }

		 public string Style
		 {
			 get { return style; }
			 set { style = value; }
		 }
    }
	
	 public class FontCollection : CollectionBase
    {
        public  void Add(FontClass FntCls)
        {
			List.Add(FntCls);
        }
        public  void Remove(FontClass FntCls)
        {
			List.Remove(FntCls);
        }

		/// <summary>
		/// Scans the collection passed in, not necessarily this instance, and returns true at the
		/// first entry whose ID equals the given font's ID; an empty collection yields false.
		/// </summary>
		public bool Contains (FontCollection fontCollection,FontClass FntCls)
		{
			bool vTag=false;
			foreach(FontClass fcc in fontCollection)
			{					
				if(fcc.ID ==FntCls.ID)
				{
					vTag=true;
					break;
				}
			}
			return vTag;
		}

		/// <summary>
		/// Returns the first entry in the passed collection with a matching ID, or null when none
		/// matches.
		/// </summary>
		public FontClass Find(FontCollection fontCollection,string id)
		{
			FontClass mFont=null;
			foreach(FontClass fcc in fontCollection)
			{					
				if(fcc.ID ==id)
				{
                    mFont = new FontClass();
					mFont= fcc;
					break;
				}
			}
			return mFont;
		}

        public FontClass this[int index]
        {
            get { return (FontClass)List[index]; }
        }

    }
}
