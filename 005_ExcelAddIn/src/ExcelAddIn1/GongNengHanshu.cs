/*
 * Utility functions for the add-in: converting between column numbers and letters, filling demo
 * chart data, and moving images between Base64 text, Bitmap objects and files. GetRepIcomRoce
 * drives the image path. It unwraps a template's XML and records each image in the shared
 * ImgClsCollection. It then decodes each image with Base64StringToImage and writes it as an icon
 * file once GetPathInFolder confirms the target stays inside the resource folder. FormulaConvert
 * relies on LetterToNum and Position to rewrite letter-based cell references as numeric
 * (column,row) pairs.
 */
using System;
using System.Linq;

using System.Drawing;
using System.IO;
using System.Drawing.Imaging;
using System.Xml.Linq;

namespace ExcelAddIn1
{
    /// <summary>
    /// 功能函数集
    /// </summary>
    public static partial class GongNengHanshu
    {

        //列序号转换
        public static string ExcelColumnConvert(int IntShow)
        {
            string excelcolumn = "";

            string[] excelorder = { "A", "B", "C", "D", "E", "F", "G", "H", "I", "J", "K", "L", "M", "N", "O", "P", "Q", "R", "S", "T", "U", "V", "W", "X", "Y", "Z"};

            // Takes a 1-based column number; 1 to 26 map straight to one letter, so 1 gives A and
            // 26 gives Z.
            if (IntShow <= 26)
            {
                excelcolumn = excelorder[IntShow - 1];

            }
            else
            {
                // Above 26, two letters come from the quotient and remainder by 26; for 28, five =
                // 1 and six = 2, giving AB.
                if ((IntShow % 26) != 0)
                {
                    int five = (int)(IntShow / 26);
                    int six = (int)(IntShow % 26);

                    excelcolumn = excelorder[five - 1] + excelorder[six -1];
                

                }
                else
                {
                    // A multiple of 26 has remainder 0, which would index before A, so the last
                    // letter is Z and the first is moved back one: for 52, seven = 2 and the
                    // result is AZ.
                    int seven = (int)(IntShow/26);

                    excelcolumn = excelorder[seven - 2] + excelorder[25];
                }
             }
            return excelcolumn;
        }

        /// <summary>
        /// 报表演示图表数据函数
        /// </summary>
        public static void ChartImageDate()
        {
            Random rd = new Random();
   
            int max = 12;
            for (int i = 1; i <= max; i++)
            {

                // Worksheets is indexed from 1 in Excel, so this writes to the second sheet; rows
                // 1 to 12 get the row number in column 1 and a random value from 0 to 19 in column
                // 2, both as text.
                Globals.ThisAddIn.Application.ActiveWorkbook.Worksheets[2].Cells[i, 1] =i.ToString();
                Globals.ThisAddIn.Application.ActiveWorkbook.Worksheets[2].Cells[i, 2] = rd.Next(20).ToString();
            }
        }


//-----------------图形转换--------------

        /// <summary>
        /// Create image from a base64 string
        /// </summary>
        /// <param name="inputStr">The encoded base64 string</param>
        /// <returns>Image, otherwise null</returns>
        public static Image Base64StringToImage(string inputStr)
        {
            try
            {
                // Any failure in decoding or reading the image, including text that is not valid
                // Base64, falls to the catch and yields null.
                byte[] bytes = Convert.FromBase64String(inputStr);
                Stream s = new System.IO.MemoryStream(bytes);
                Image img = Image.FromStream(s);
                // Copying into a new Bitmap lets the source image and stream be released, since an
                // image from Image.FromStream needs its stream kept open.
                Image result = new Bitmap(img);
                img.Dispose();
                s.Close();
                return result;
                

            }
            catch 
            {
                
                return null ;
            }
            
        
        }

        //用日期生成ID
        public static string SetImageID()
        {

            Random ts = new Random();

            System.DateTime strDate = System.DateTime.Now;
            string str1;
            string str2;
            string str3;
            int a = ts.Next(100);

            str1= a.ToString();
            // Date parts are joined without zero padding and with milliseconds before seconds; the
            // random number from 0 to 99 is then appended.
            str2 = strDate.Year.ToString() + strDate.Month.ToString() + strDate.Day.ToString() + strDate.Hour.ToString() + strDate.Minute.ToString() + strDate.Millisecond.ToString() + strDate.Second.ToString();
            str3 = str2+str1; 
            return str3;

        }

        /// <summary>
        /// 图片到字符串
        /// </summary>
        /// <param name="image"></param>
        /// <returns></returns>
        public static string ImageToBase64String(Image image)
        {
            // A null image gives an empty string rather than null.
            string str = "";

            if (image != null)
            {

                MemoryStream ms = new MemoryStream();
                Bitmap bmp = new Bitmap(image);
                // The image is re-encoded as JPEG whatever its source format.
                bmp.Save(ms, ImageFormat.Jpeg);
                byte[] bytes = ms.GetBuffer();
                ms.Close();
                ms.Dispose();
                str = Convert.ToBase64String(bytes);
            
           }

            return str;

        }

        /// <summary>
        /// v2008.09.03
        /// 将报表模板中的图片读出来
        /// </summary>
        /// <param name="inputStr"></param>
        public static void GetRepIcomRoce(string inputStr)
        {
            // This parse is outside the try, so malformed input throws to the caller instead of
            // showing a message box.
            XElement XEDoc = XElement.Parse(inputStr);

            Image bmpicon = null;
            try
            {
                // The template XML sits as text inside the first wjnr element and is parsed a
                // second time; if no wjnr exists, First throws and the catch shows the message.
                XEDoc = XElement.Parse(((from el in XEDoc.Elements("wjnr")
                                         select el.Value)).First());
                var sXeImages = from el in XEDoc.Element("Images").Elements("Image")
                                select el;

                foreach (XElement XEImage in sXeImages)
                {

                    //文件名
                    string imgName = XEImage.Attribute("Name").Value;
                    string imgID = XEImage.Attribute("ID").Value;
                    string imgValue = XEImage.Value;
                    ImageClass imgcls;
                    imgcls = new ImageClass();
                    imgcls.ImageName = imgName;
                    imgcls.ImageID = imgID;
                    imgcls.ImageValue = imgValue;
                    imgcls.ImageStyleID = imgcls.ImageID;

                    // The entry is added before decoding; if Base64StringToImage returns null, new
                    // Bitmap throws and the catch ends the whole loop, leaving this and earlier
                    // entries in the collection.
                    ImgClsCollection.Add(imgcls);
                    bmpicon = Base64StringToImage(imgValue);
                    Bitmap bm = new Bitmap(bmpicon);
                    string savepath = Globals.ThisAddIn.Application.Path + "\\报表图片资源";

                    if (!Directory.Exists(savepath))
                    {
                        Directory.CreateDirectory(savepath);
                    }
                    // The file name joins the ID and Name attributes; a name that resolves outside
                    // the folder gives null, and that image is skipped without saving.
                    string imgFile = GetPathInFolder(savepath, imgID + "-" + imgName);
                    if (imgFile == null)
                    {
                        continue;
                    }
                    bm.Save(imgFile, System.Drawing.Imaging.ImageFormat.Icon);

                }
            }
            catch (Exception ex)
            {
                
                System.Windows.Forms.MessageBox.Show(ex.Message);
            }
         
        }

        /// <summary>
        /// Shared across calls and only added to in this code, so repeated template loads
        /// accumulate entries.
        /// </summary>
        public static ImageClassCollection ImgClsCollection = new ImageClassCollection();

        private static string GetPathInFolder(string folder, string fileName)
        {
            // A trailing separator is forced so the prefix check below matches only paths inside
            // the folder, not a sibling folder whose name merely starts the same.
            string baseDir = Path.GetFullPath(folder).TrimEnd(Path.DirectorySeparatorChar, Path.AltDirectorySeparatorChar) + Path.DirectorySeparatorChar;
            string fullPath = Path.GetFullPath(Path.Combine(baseDir, fileName));
            // Example: a fileName of ..\x.ico resolves to the parent folder, fails this check and
            // yields null.
            if (!fullPath.StartsWith(baseDir, StringComparison.OrdinalIgnoreCase))
            {
                return null;
            }
            return fullPath;
        }


        /// <summary>
        /// 公式字母转成数字
        /// </summary>
        /// <param name="formula">公式字符串</param>
        /// <returns>字母转成数字后的公式字符串</returns>
        public static string FormulaConvert(string formula)
        {
            //分离公式和里面的值B1:D1,B1D2
            string LeftSide=formula.Substring(0,formula.IndexOf("("));
            // Keeps the text between the first '(' and the final character, which is taken to be
            // the closing bracket; with no '(' IndexOf returns -1 and Substring throws.
            formula = formula.Substring(formula.IndexOf("(")+1,formula.Length-formula.IndexOf("(")-2);
            string retStr="";
            string[] strSplit = formula.Split(',');
 
            // Worked example: SUM(B1:D2) splits into B1 and D2; B1 becomes (2,1): and D2 appends
            // (4,2), giving SUM((2,1):(4,2)).
            for (int i = 0; i < strSplit.Length; i++)
            {
                string[] strSplit2 = strSplit[i].Split(':');
                for(int j=0;j<strSplit2.Length;j++)
                {
                    // The split happens at the first digit from 1 to 9, so the letters before it
                    // are the column and the rest is the row; 0 is not in the set.
                    string SetStr = "123456789";
                    for(int k=0;k<strSplit2[j].Length;k++)
                    {
                        //看看此字符是不是数字，是数字就断开
                        if (j==0 && SetStr.Contains(strSplit2[j][k]))
                        {
                            string aa = strSplit2[j].Substring(0, k);
                            aa = LetterToNum(aa);
                            string bb = strSplit2[j].Substring(k, strSplit2[j].Length - k);
                            // Assigning rather than appending restarts retStr for each
                            // comma-separated part; the colon is added only when the part is a
                            // range.
                            retStr = "(" + aa + "," + bb + ")" + (strSplit2.Length > 1 ? ":" : "");
                            break;
                        }
                        else if (j == 1 && SetStr.Contains(strSplit2[j][k]))
                        {
                            string aa = strSplit2[j].Substring(0, k);
                            aa = LetterToNum(aa);
                            string bb = strSplit2[j].Substring(k, strSplit2[j].Length - k);
                            retStr = retStr+ "(" + aa + "," + bb + ")";
                            break;
                        }
                    }
                }
                strSplit[i] =retStr;      
            }
            retStr = "";
            for(int z=0;z<strSplit.Length;z++)
            {
                retStr = retStr + strSplit[z] + ",";
            }
            // Drops the comma left after the last part.
            retStr = retStr.Substring(0, retStr.Length - 1);
            return LeftSide + "(" + retStr + ")";
        }

        /// <summary>
        /// 字母转为数字
        /// </summary>
        /// <param name="Letter">要转换的字母</param>
        /// <returns></returns>
        /// A=1；B=2；……Z=26；……AA=27
        private static string LetterToNum(string Letter)
        {
            // Reads the letters as base 26 with A = 1, so AA = 26*1 + 1 = 27 and AZ = 26 + 26 =
            // 52.
            double result = 0;
            char[] num = Letter.ToCharArray();

            int l = num.Length;

            for (int i = 0; i < l; i++)
            {
                double pos = Position(num[i].ToString());
                result += Math.Pow(26, l - 1 - i) * pos;
            }
            return ((int)result).ToString();
        }

        /// <summary>
        /// 返回字母在字母表中的位置：a 1  b 2
        /// </summary>
        /// <param name="letter">传入要返回位置的字母</param>
        /// <returns></returns>
        private static int Position(string letter)
        {
            string[] alphabet = { "A", "B", "C", "D", "E", "F", "G", "H", "I", "J", "K", "L", "M", "N", "O", "P", "Q", "R", "S", "T", "U", "V", "W", "X", "Y", "Z" };
            // Matching is exact and case-sensitive, so lowercase letters or other characters
            // return 0 and add nothing in LetterToNum.
            int pos = 0;
            for (int i = 0; i < alphabet.Length; i++)
            {
                if (letter == alphabet[i])
                {
                    pos = i + 1;
                    break;
                }
            }
            return pos;
        }

    }






}
