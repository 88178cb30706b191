/*
 * Moves files to and from an FTP server with FtpWebRequest and writes a text log of each result.
 * DownLoad streams a remote file into a local one. UpLoad first splits the target URL into host
 * and folder path, then has CreateDirectory walk and create each folder, extending the server URL
 * through its ref parameter, and finally sends the file into the last folder. GetFileList and
 * ExistFolder read a directory's name listing. The nested CommonAttributes class keeps log and
 * config paths under the application's base directory and a character-shift encoder, and
 * MissionInfo is a plain holder for a task. Failures are mostly caught, logged and shown in a
 * message box rather than thrown to the caller.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Text;
using System.Net;
using System.IO;
using System.Collections;
using System.Windows.Forms;

namespace ExcelAddIn1
{
    public class FTPOperator
    {
        /// <summary>
        /// Shared across all uploads in the process. UpLoad appends one progress value per chunk
        /// sent, and nothing here clears it.
        /// </summary>
        public static ArrayList al = new ArrayList(); 

        public FTPOperator()
        { }

        /// <summary>
        /// FTP文件下载
        /// </summary>
        /// <param name="p_FileName">要下载的文件名</param>
        /// <param name="p_UserID">FTP服务器用户</param>
        /// <param name="p_Passwd">密码</param>
        /// <param name="p_FtpServer">FTP服务器</param>
        internal static void DownLoad(string p_FileName,String p_UserID, String p_Passwd, String p_FtpServer)
        {
            FtpWebRequest reqFTP = null;
            // The local file is created, or truncated if it exists, before the request starts, so
            // it exists even if the connection fails. The catch block deletes it in that case.
            FileStream outputStream = new FileStream(p_FileName, FileMode.Create, FileAccess.ReadWrite);

            try
            {
                // p_FtpServer must be the full URL of the remote file, not just the host;
                // p_FileName is only the local path.
                reqFTP = (FtpWebRequest)FtpWebRequest.Create(new Uri(p_FtpServer ));
                reqFTP.Method = WebRequestMethods.Ftp.DownloadFile;
                reqFTP.UseBinary = true;
                if ((p_UserID == "ftpuser")&& (p_Passwd == "<password>"))
                {
                    reqFTP.Credentials = new NetworkCredential("ftpuser", "<password>");
                }
                else
                {
                    reqFTP.Credentials = new NetworkCredential(p_UserID, p_Passwd);
                }
                FtpWebResponse Result = (FtpWebResponse)reqFTP.GetResponse();
                Stream ftpReponseStream = Result.GetResponseStream();
                long cl = Result.ContentLength;
                int bufferSize = 2048;
                int readCount;
                byte[] buffer = new byte[bufferSize];

                // Copies in 2048-byte chunks until Read returns 0, which marks the end of the
                // remote stream.
                readCount = ftpReponseStream.Read(buffer, 0, bufferSize);
                while (readCount > 0)
                {
                    outputStream.Write(buffer, 0, readCount);
                    readCount = ftpReponseStream.Read(buffer, 0, bufferSize);
                }

                ftpReponseStream.Close();
                outputStream.Close();
                Result.Close();

                CommonAttributes.WriteLog("【信息】    成功下载文件" + p_FileName);
            }
            catch (Exception ex)
            {
                MessageBox.Show(ex.Message);
                // On any error the request is aborted, the local stream released and the partial
                // local file deleted, and the failure is logged with its message.
                if (reqFTP != null)
                {
                    reqFTP.Abort();
                }
                if (outputStream != null)
                {
                    outputStream.Dispose();
                }
                if (File.Exists(p_FileName))
                {
                    File.Delete(p_FileName);
                }
                CommonAttributes.WriteLog("下载文件“" + p_FileName + "”时出错!");
                CommonAttributes.WriteLog("原因：" + ex.Message);
            }
        }

        /// <summary>
        /// using FTP upload file 上传路径＋文件名称
        /// </summary>
        /// <param name="p_FileName"></param>
        internal static void UpLoad(string p_FileName, string p_UserID, string p_Passwd, string p_FTPSever)
        {
            FtpWebRequest request = null;

            try
            {
                String remoteUri;
                //获取上传有文件夹
                string ftpEvery = p_FTPSever.Replace("ftp://", "");
                ftpEvery = ftpEvery.Replace("FTP://", "");
                p_FTPSever = "ftp://" + ftpEvery.Substring(0, ftpEvery.IndexOf("/"));
                ftpEvery = ftpEvery.Substring(ftpEvery.IndexOf("/"), ftpEvery.Length - ftpEvery.IndexOf("/"));
                // Collapses doubled slashes in the folder path, so "/a//b" becomes "/a/b" before
                // it is split into folder names.
                ftpEvery = ftpEvery.Replace("//", "/");
                //先创建文件夹
                CreateDirectory(ftpEvery, ref p_FTPSever, p_UserID, p_Passwd);
                //再进行上传
                string p_FilePath = p_FileName;
                if (!File.Exists(p_FilePath))
                {
                    CommonAttributes.WriteLog("【信息】    上传文件“" + p_FTPSever + "/" + p_FileName + "”时出错!");
                    CommonAttributes.WriteLog("【信息】    原因：文件不存在");
                    return;
                }
                FileInfo fileInfo = new FileInfo(p_FilePath);

                // The remote name is the local file name without its directory, so a local path
                // ending in "r.xls" is stored as "<folder URL>/r.xls".
                remoteUri = p_FTPSever + "/" + fileInfo.Name;
                // 根据uri创建FtpWebRequest对象   
                request = (FtpWebRequest)FtpWebRequest.Create(new Uri(remoteUri));
                //ftp用户名和密码   
                request.Credentials = new NetworkCredential(p_UserID, p_Passwd);
                // 默认为true，连接不会被关闭   
                // 在一个命令之后被执行   
                request.KeepAlive = false;
                // 指定执行什么命令   
                request.UsePassive = true;
                // Binary mode and a preset ContentLength make the server receive the bytes
                // unchanged and know the size in advance; KeepAlive false closes the connection
                // after this one command.
                request.Method = WebRequestMethods.Ftp.UploadFile;
                request.UseBinary = true;
                // 指定数据传输类型   
                // 上传文件时通知服务器文件的大小   
                request.ContentLength = fileInfo.Length;
                // 缓冲大小设置为2kb   
                int buffLength = 2048;
                byte[] buff = new byte[buffLength];
                // 打开一个文件流(System.IO.FileStream) 去读上传的文件   
                FileStream fs = fileInfo.OpenRead();
                // 把上传的文件写入流   
                Stream strm = request.GetRequestStream();
                // 循环进行操作   
                int contentLen = fs.Read(buff, 0, buffLength);
                // allbye holds the size of the first read only. For an empty file the first read
                // is 0, the loop is skipped and no progress value is added, so the division below
                // never runs with zero.
                int allbye = contentLen;
                while (contentLen != 0)
                {
                    strm.Write(buff, 0, contentLen);
                    contentLen = fs.Read(buff, 0, buffLength);
                    // Appends (allbye - contentLen) * 100 / allbye after each chunk. With a first
                    // read of 2048 bytes, a further full chunk adds 0 and the final read of 0 adds
                    // 100.
                    al.Add((((allbye - contentLen) * 100) / allbye));
                }
                // 关闭流   
                strm.Close();
                // 关闭文件   
                fs.Close();

                // Reached only after both streams are closed. An exception before this point is
                // logged by the catch instead, with the request aborted.
                CommonAttributes.WriteLog("【信息】    成功上传文件" + p_FileName + "至" + p_FTPSever);
            }
            catch (Exception ex)
            {
                if (request != null)
                {
                    request.Abort();
                }
                CommonAttributes.WriteLog("上传文件“" + p_FTPSever + "/" + p_FileName + "”时出错!");
                CommonAttributes.WriteLog("原因：" + ex.Message);
                MessageBox.Show(ex.Message);
            }
        }

        /// <summary>   
        ///  获取指定Ftp上的目录列表   
        /// </summary>   
        /// <returns>List</returns>   
        internal static ArrayList GetFileList(string p_UserID, string p_Passwd, string p_FTPSever)
        {
            // Returns an empty list when the directory has no entries and null when the request
            // fails, so callers must handle both.
            ArrayList downloadFiles = new ArrayList();
            string[] files;
            StringBuilder result = new StringBuilder();
            try
            {
                // Lists the names (NLST) in p_FTPSever + "/", decoding them with the system's
                // default code page.
                FtpWebRequest requestDir = (FtpWebRequest)FtpWebRequest.Create(new Uri(p_FTPSever + "/"));
                requestDir.UseBinary = true;
                requestDir.Credentials = new NetworkCredential(p_UserID, p_Passwd);
                requestDir.Method = WebRequestMethods.Ftp.ListDirectory;
                WebResponse response = requestDir.GetResponse();
                StreamReader reader = new StreamReader(response.GetResponseStream(), Encoding.Default);
                string line = reader.ReadLine();
                while (line != null)
                {
                    result.Append(line);
                    result.Append("\n");
                    line = reader.ReadLine();
                }
                // to remove the trailing '\n'  
                if (result.Length > 0)
                {
                    // Drops the newline added after the last name so Split does not produce an
                    // empty final entry. For example, "a\nb\n" becomes ["a","b"].
                    result.Remove(result.ToString().LastIndexOf('\n'), 1);
                    reader.Close();
                    response.Close();
                    files = result.ToString().Split('\n');
                    foreach (string file in files)
                    {
                        downloadFiles.Add(file);
                    }
                }
                return downloadFiles;
            }
            catch (Exception ex)
            {
                CommonAttributes.WriteLog("获取“" + p_FTPSever + "”上的目录列表时出错!");
                CommonAttributes.WriteLog("原因：" + ex.Message);
                return null;
            }
        }

        /// <summary>   
        /// 判断当前目录下指定的子目录是否存在   
        /// </summary>   
        /// <param name="p_FolderName">指定的目录名</param>   
        private static bool ExistFolder(string p_FolderName, string p_FTPSever, string p_UserID, string p_Passwd)
        {
            bool ftpFolderExist = false;
            ArrayList downloadFiles = GetFileList(p_UserID, p_Passwd, p_FTPSever);
            // Exact, case-sensitive string comparison of the folder name against each name in the
            // listing of p_FTPSever.
            if (downloadFiles.Contains(p_FolderName))
            {
                ftpFolderExist = true;
            }
            return ftpFolderExist;
        }
        /// <summary>   
        /// 创建文件夹（参数为单个文件夹，或者层级结构文件夹）
        /// </summary>   
        private static void CreateDirectory(string p_FolderName, ref string p_FTPSever, string p_UserID, string p_Passwd)
        {
            // p_FTPSever is passed by ref and grows by one segment per folder handled, so after
            // the loop it names the deepest folder for the caller.
            try
            {
                //判断文件夹的层级结构
                if (p_FolderName.Contains("/"))
                {
                    //如果第一个字符为'/'，则去掉  不对第一级文件夹做操作，则第一个节点为空值
                    if (p_FolderName.IndexOf("/") == 0)
                    {
                        // Leading and trailing slashes are removed so Split yields only folder
                        // names. For example, "/a/b/" becomes "a/b" and then ["a","b"].
                        p_FolderName = p_FolderName.Remove(0, 1);
                    }
                    //如果最后的字符为'/'，则去掉
                    if (p_FolderName.LastIndexOf("/") == p_FolderName.Length - 1)
                    {
                        p_FolderName = p_FolderName.Remove(p_FolderName.Length - 1, 1);
                    }
                    string[] strArr = p_FolderName.Split('/');
                    //循环创建文件夹
                    for (int i = 0; i < strArr.Length; i++)
                    {
                        //如果文件夹已经存在，则不用重复创建，否则执行添加文件夹的操作
                        try
                        {
                            // Each segment is probed with a ListDirectory request. Success means
                            // the folder exists; any failure is shown in a message box, treated as
                            // missing and followed by a MakeDirectory.
                            bool flag = true;
                            try
                            {
                                FtpWebRequest request = (FtpWebRequest)FtpWebRequest.Create(new Uri(p_FTPSever + "/" + strArr[i] + "/"));
                                request.UseBinary = true;
                                request.Credentials = new NetworkCredential(p_UserID, p_Passwd);
                                request.KeepAlive = false;
                                request.Method = WebRequestMethods.Ftp.ListDirectory;
                                FtpWebResponse response = (FtpWebResponse)request.GetResponse();
                                response.Close();
                                flag = true;
                            }
                            catch (Exception ex)
                            {
                                MessageBox.Show(ex.Message);
                                flag = false;
                            }
                            if (flag == false)
                            {
                                // Created relative to the current p_FTPSever, which already
                                // includes every earlier segment.
                                FtpWebRequest request = (FtpWebRequest)FtpWebRequest.Create(new Uri(p_FTPSever + "/" + strArr[i] + "/"));
                                request.UseBinary = true;
                                request.Credentials = new NetworkCredential(p_UserID, p_Passwd);
                                request.KeepAlive = false;
                                request.Method = WebRequestMethods.Ftp.MakeDirectory;
                                FtpWebResponse response = (FtpWebResponse)request.GetResponse();
                                response.Close();
                            }
                        }
                        catch (Exception ex)
                        {
                            MessageBox.Show(ex.Message);
                        }
                        finally
                        {
                            //替换ftp
                            p_FTPSever = p_FTPSever + "/" + strArr[i];
                        }
                    }
                }
                else
                {
                    //创建单个文件夹
                    FtpWebRequest request = (FtpWebRequest)FtpWebRequest.Create(new Uri(p_FTPSever + "/" + p_FolderName + "/"));
                    // Single-name path: one MakeDirectory with no existence check, and p_FTPSever
                    // is not extended. A folder that already exists makes the request throw, and
                    // the outer catch logs it.
                    request.UseBinary = true;
                    request.Credentials = new NetworkCredential(p_UserID, p_Passwd);
                    request.KeepAlive = false;
                    request.Method = WebRequestMethods.Ftp.MakeDirectory;
                    FtpWebResponse response = (FtpWebResponse)request.GetResponse();
                }
            }
            catch (Exception ex)
            {
                // Errors outside the per-segment handler, such as those in the single-folder
                // branch, are logged but neither shown nor rethrown.
                CommonAttributes.WriteLog("在“" + p_FTPSever + "”创建目录时出错!");
                CommonAttributes.WriteLog("原因：" + ex.Message);
            }
        }

        /// <summary>
        /// Static helper for file locations and logging. Its directory getters create their folder
        /// when it is missing, so writers get an existing folder.
        /// </summary>
        internal class CommonAttributes
        {
            static readonly string m_FILEDIR = AppDomain.CurrentDomain.BaseDirectory;
            /// <summary>
            /// Log files live in the temp\log folder under the application's base directory; the
            /// config file is in temp.
            /// </summary>
            static readonly string m_LOGDIR = AppDomain.CurrentDomain.BaseDirectory + "\\temp\\log";
            private static MissionInfo m_Mession;
            private static string m_LogFileName;

            private CommonAttributes()
            {
            }

            /// <summary>
            /// 任务信息 规则信息
            /// </summary>
            internal static MissionInfo Mession
            {
                get { return CommonAttributes.m_Mession; }
                set { CommonAttributes.m_Mession = value; }
            }

            /// <summary>
            /// 程序文件目录
            /// </summary>
            internal static string FileDir
            {
                get
                {
                    if (!Directory.Exists(m_FILEDIR))
                    {
                        Directory.CreateDirectory(m_FILEDIR);
                    }
                    return m_FILEDIR;
                }
            }

            /// <summary>
            /// 日志目录
            /// </summary>
            internal static string LogDir
            {
                get
                {
                    if (!Directory.Exists(m_LOGDIR))
                    {
                        Directory.CreateDirectory(m_LOGDIR);
                    }
                    return m_LOGDIR;
                }
            }

            /// <summary>
            /// 日志文件
            /// </summary>
            internal static string LogFileName
            {
                get
                {
                    if (CommonAttributes.m_LogFileName == null || CommonAttributes.m_LogFileName.Trim() == "")
                    {
                        // Named once per process from the current time, to the second, and then
                        // reused, so every WriteLog in one run appends to the same file. Setting
                        // the name to null or blank makes the next read create a new one.
                        CommonAttributes.m_LogFileName = LogDir + "\\" + DateTime.Now.ToString("yyyy_MM_dd_ HH_mm_ss") + ".txt";
                    }
                    return CommonAttributes.m_LogFileName;
                }
                set { CommonAttributes.m_LogFileName = value; }
            }

            /// <summary>
            /// 记录日志
            /// </summary>
            /// <param name="p_strLog">日志信息</param>
            internal static void WriteLog(string p_strLog)
            {
                // Opens the file in append mode and closes it after the single line, so each entry
                // is written out before the call returns.
                StreamWriter f_sw = new StreamWriter(CommonAttributes.LogFileName, true);
                f_sw.Flush();
                f_sw.WriteLine(p_strLog);
                f_sw.Flush();
                f_sw.Close();
            }

            /// <summary>
            /// 配置文件目录(上一次配置信息)
            /// </summary>
            private static string ConfigDir
            {
                get
                {
                    if (!Directory.Exists(AppDomain.CurrentDomain.BaseDirectory + "\\temp"))
                    {
                        Directory.CreateDirectory(AppDomain.CurrentDomain.BaseDirectory + "\\temp");
                    }
                    return AppDomain.CurrentDomain.BaseDirectory + "\\temp";
                }
            }

            private static string ConfigTxt
            {
                get
                {
                    string TxtName = ConfigDir + "\\lastconfig.txt";
                    return TxtName;
                }
            }

            /// <summary>
            /// 记录程序上一次运行的配置信息
            /// </summary>
            /// <param name="p_strConfig">配置信息--加密</param>
            internal static void WriteConfig(string p_strConfig)
            {
                // Opens without append, so each call replaces lastconfig.txt with a single line.
                StreamWriter f_sw = new StreamWriter(CommonAttributes.ConfigTxt, false);
                f_sw.Flush();
                f_sw.WriteLine(p_strConfig);
                f_sw.Flush();
                f_sw.Close();
            }

            /// <summary>
            /// 将需要加密的原始字符串（p_OriginalWord）加密成编码字符串（p_EnCodeWord）
            /// </summary>
            /// <param name="p_OriginalWord">原文</param>
            /// <returns>密文</returns>
            internal static string Encrypt(string p_OriginalWord)
            {
                if (p_OriginalWord != null && p_OriginalWord.Trim() != "")
                {
                    char[] f_OriginalWordArray = p_OriginalWord.ToCharArray();
                    for (int i = 0; i < f_OriginalWordArray.Length; i++)
                    {
                        f_OriginalWordArray[i] += (char)5;
                    }
                    StringBuilder f_EnWord = new StringBuilder();
                    f_EnWord.Append(f_OriginalWordArray);
                    return f_EnWord.ToString();
                }
                return p_OriginalWord;
            }

            /// <summary>
            /// 将编码字符串（p_EnCodeWord）解码成原始字符串（p_OriginalWord）
            /// </summary>
            /// <param name="p_EnCodeWord">密文</param>
            /// <returns>原文</returns>
            internal static string Undo(string p_EnCodeWord)
            {
                // Subtracts 5 from each code unit, undoing Encrypt, e.g. "fgh" back to "abc"; the
                // wrap-around reverses as well.
                if (p_EnCodeWord != null && p_EnCodeWord.Trim() != "")
                {
                    char[] f_OriginalWordArray = p_EnCodeWord.ToCharArray();
                    for (int i = 0; i < f_OriginalWordArray.Length; i++)
                    {
                        f_OriginalWordArray[i] -= (char)5;
                    }
                    StringBuilder f_EnWord = new StringBuilder();
                    f_EnWord.Append(f_OriginalWordArray);
                    return f_EnWord.ToString();
                }
                return p_EnCodeWord;
            }
        }

        /// <summary>
        /// Plain holder for a task's name, numeric ID and list. ToString returns MissionName, which
        /// is null until set.
        /// </summary>
        internal class MissionInfo
        {
            #region Attributes

            /// <summary>
            /// 任务描述
            /// </summary>
            private string m_MissionName;

            /// <summary>
            /// 任务ID
            /// </summary>
            private int m_RW_ID;

            /// <summary>
            /// 目标数据集列表
            /// </summary>
            private ArrayList m_GoalDBList;

            #endregion

            #region Propertys

            /// <summary>
            /// 任务描述
            /// </summary>
            internal string MissionName
            {
                get { return m_MissionName; }
                set { m_MissionName = value; }
            }

            /// <summary>
            /// 任务ID
            /// </summary>
            internal int RW_ID
            {
                get { return m_RW_ID; }
                set { m_RW_ID = value; }
            }

            /// <summary>
            /// 目标数据集列表
            /// </summary>
            internal ArrayList GoalDBList
            {
                get { return m_GoalDBList; }
                set { m_GoalDBList = value; }
            }

            #endregion

            #region OverRide

            /// <summary>
            /// 输出描述
            /// </summary>
            public override string ToString()
            {
                return MissionName;
            }

            #endregion

        }

    }
}
