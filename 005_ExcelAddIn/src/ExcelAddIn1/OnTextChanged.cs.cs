using System;

namespace ExcelAddIn1
{
    //¶ÔcellÎÄ±ľ±ä»ŻµÄ´¦ŔíĘ±˝Ó¸řÏÔĘľÉč˛ĽÆ÷
    public delegate void OnTextChanged(EventArgs e);
}
