namespace ExcelAddIn
{
    /// <summary>
    /// 読み込んだ電子サインファイルを表示する
    /// </summary>
    public partial class Form2 : Form1
    {
    }
}
