namespace WordAddIn
{
    /// <summary>
    /// 読み込んだ電子サインファイルの確認画面
    /// </summary>
    public partial class Form2 : Form1
    {
    }
}
