/*
 * Builds a folder path under the user's roaming AppData and creates it, along with any missing
 * parent folders; calling it again when the folder already exists leaves it as it is.
 */
using System;
using System.IO;

namespace WordAddIn
{
    /// <summary>
    /// アプリケーションデータの設定
    /// </summary>
    internal static class ApplicationSettings
    {
        /// <summary>
        /// 印鑑画像・押印ログを置くフォルダ（%AppData%\Dallalio\Shutamp\Image）を作成
        /// </summary>
        public static void ApplicationDataInit()
        {
            string imagePath = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData),
                "Dallalio", "Shutamp", "Image");
            Directory.CreateDirectory(imagePath);
        }
    }
}
