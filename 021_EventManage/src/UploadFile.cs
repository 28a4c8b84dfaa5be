/*
 * Runs as a command-line helper that posts event files to a results server as one multipart form
 * request and, in some modes, saves what the server sends back. Main takes the event directory and
 * a numeric mode from the arguments, finds the access key and, in some modes, a mail and password.
 * It then gathers that mode's files into a name-to-path dictionary and hands everything to Upload.
 * Upload builds and sends the body, reads the reply by mode, and uses SaveFile and
 * IsInsideDirectory to write any returned files. Upload's result becomes the exit code, and the
 * shared message field goes back to the caller through a pipe or standard output.
 */
using EventManage;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using System;
using System.Collections.Generic;
using System.IO;
using System.IO.Pipes;
using System.Net;
using System.Net.Security;
using System.Runtime.CompilerServices;
using System.Security.Cryptography.X509Certificates;
using System.Security.Principal;
using System.Windows.Forms;

namespace EventManage
{
    /// <summary>
    /// A standard module, so every member is static and the class is never instantiated; Main is
    /// the process entry point.
    /// </summary>
    [StandardModule]
    internal sealed class UploadFile
    {
        // The setting ResultUrl in UploadFile.exe.config points the uploads at another server.
        private static readonly string ResultUrl = System.Configuration.ConfigurationManager.AppSettings["ResultUrl"] ?? "https://www.results.example/system/result.cgi";
        private const string ResultSubDir = @"sub\";
        /// <summary>
        /// The index of each name is its upload name ("3.cfg" for EventClass.cfg) and also the
        /// sequence number the server uses in a settings download to pick the target file.
        /// </summary>
        private static string[] cfgname = new string[10]
        {
            "main.cfg", "event.cfg", "Entrant.cfg", "EventClass.cfg", "GamePairLeague.cfg", "GamePairTornament.cfg", "TimeTable.cfg", "MatchResult.cfg", "TeamGame.cfg",
            "TimeTableサブ.cfg"
        };
        /// <summary>
        /// Set by Upload on failure and read by Main afterwards, which writes it to the caller; it
        /// stays empty when nothing failed.
        /// </summary>
        private static string message = "";
        [STAThread]
        public static void Main()
        {
            // Expected arguments are the event directory and the mode number, plus an optional
            // fourth argument whose meaning depends on the mode; with fewer than two the process
            // ends at once with exit code 0.
            if (Environment.GetCommandLineArgs().Length < 3)
            {
                return;
            }
            Common.EventDir = Environment.GetCommandLineArgs()[1];
            if (!Directory.Exists(Common.EventDir))
            {
                return;
            }
            // A non-numeric mode makes this conversion throw, so the process ends before any
            // upload.
            int Pattern = Conversions.ToInteger(Environment.GetCommandLineArgs()[2]);
            string EventKey = "";
            string mail = "";
            string pass = "";
            // Modes below 20 take the key through Common's configuration; modes of 20 and above
            // read it from event.cfg in the event directory instead.
            if (Pattern < 20)
            {
                Common.GetConfig();
                EventKey = Common.GetEventkey();
                // Only the authentication and settings-upload modes need credentials from the
                // configuration directory; a read failure is logged with a message box and ends
                // the process with code 4.
                if (Pattern == 10 || Pattern == 11)
                {
                    try
                    {
                        using StreamReader streamReader = new StreamReader(Common.ConfigDir + "\\pass.cfg", Common.ste);
                        while (!streamReader.EndOfStream)
                        {
                            // Only lines with exactly one '=' count, so "pass=a=b" splits into
                            // three fields and is skipped; a repeated key keeps its last value.
                            string[] keyValue = streamReader.ReadLine().Split('=');
                            if (keyValue.Length == 2)
                            {
                                if (Operators.CompareString(keyValue[0], "mail", TextCompare: false) == 0)
                                {
                                    mail = keyValue[1];
                                }
                                if (Operators.CompareString(keyValue[0], "pass", TextCompare: false) == 0)
                                {
                                    pass = keyValue[1];
                                }
                            }
                        }
                    }
                    catch (Exception Ex)
                    {
                        ProjectData.SetProjectError(Ex);
                        Exception ex4 = Ex;
                        Common.Log("Read: " + ex4.Message, "パスワードファイル", blMsgbox: true, ex4);
                        Environment.Exit(4);
                        ProjectData.ClearProjectError();
                    }
                }
            }
            else
            {
                try
                {
                    // cfgname[1] is event.cfg; only its accesskey line is used here.
                    using (StreamReader streamReader2 = new StreamReader(Common.EventDir + "\\" + cfgname[1], Common.ste))
                    {
                        while (!streamReader2.EndOfStream)
                        {
                            string[] keyValue = streamReader2.ReadLine().Split('=');
                            if (keyValue.Length == 2 && Operators.CompareString(keyValue[0], "accesskey", TextCompare: false) == 0)
                            {
                                EventKey = keyValue[1];
                            }
                        }
                    }
                }
                catch (Exception ex5)
                {
                    // A missing or unreadable event.cfg is ignored, so EventKey stays empty and
                    // the upload goes ahead with an empty key.
                    ProjectData.SetProjectError(ex5);
                    ProjectData.ClearProjectError();
                }
                // For the settings download, pass.cfg is read from the parent of the event
                // directory rather than from the configuration directory.
                if (Pattern == 21)
                {
                    try
                    {
                        using StreamReader streamReader3 = new StreamReader(Path.GetDirectoryName(Common.EventDir) + "\\pass.cfg", Common.ste);
                        while (!streamReader3.EndOfStream)
                        {
                            string[] keyValue = streamReader3.ReadLine().Split('=');
                            if (keyValue.Length == 2)
                            {
                                if (Operators.CompareString(keyValue[0], "mail", TextCompare: false) == 0)
                                {
                                    mail = keyValue[1];
                                }
                                if (Operators.CompareString(keyValue[0], "pass", TextCompare: false) == 0)
                                {
                                    pass = keyValue[1];
                                }
                            }
                        }
                    }
                    catch (Exception Ex2)
                    {
                        ProjectData.SetProjectError(Ex2);
                        Exception ex2 = Ex2;
                        Common.Log("Read: " + ex2.Message, "パスワードファイル", blMsgbox: true, ex2);
                        Environment.Exit(4);
                        ProjectData.ClearProjectError();
                    }
                }
            }
            // Enables TLS 1.0 through 1.2 for the HTTPS request that Upload makes later in this
            // process.
            ServicePointManager.SecurityProtocol = SecurityProtocolType.Tls | SecurityProtocolType.Tls11 | SecurityProtocolType.Tls12;
            Dictionary<string, string> files = new Dictionary<string, string>();
            int exitCode = 0;
            // Modes not listed here upload nothing and exit with code 0.
            switch (Pattern)
            {
                case 1:
                case 2:
                case 3:
                case 4:
                    {
                        // Timetable modes 1 to 4 send both memo files under fixed short names,
                        // every HTML file under its own name, PNG images only in modes 1 and 2,
                        // and 0.pdf when present.
                        if (File.Exists(Common.EventDir + "\\memo1.txt"))
                        {
                            files.Add("1.txt", Common.EventDir + "\\memo1.txt");
                        }
                        if (File.Exists(Common.EventDir + "\\memo2.txt"))
                        {
                            files.Add("2.txt", Common.EventDir + "\\memo2.txt");
                        }
                        foreach (string htmlFile in Directory.GetFiles(Common.EventDir, "*.html"))
                        {
                            files.Add(Path.GetFileName(htmlFile), htmlFile);
                        }
                        if (Pattern == 1 || Pattern == 2)
                        {
                            foreach (string pngFile in Directory.GetFiles(Common.EventDir, "*.png"))
                            {
                                files.Add(Path.GetFileName(pngFile), pngFile);
                            }
                        }
                        if (File.Exists(Common.EventDir + "\\0.pdf"))
                        {
                            files.Add("0.pdf", Common.EventDir + "\\0.pdf");
                        }
                        // Each collected file is deleted only after Upload returns 0, so a failed
                        // transfer leaves the files in place for the next run.
                        exitCode = Upload(EventKey, "", "", Pattern, files);
                        if (files.Count > 0 && exitCode == 0)
                        {
                            foreach (string current in files.Values)
                            {
                                File.Delete(current);
                            }
                        }
                        break;
                    }
                case 10:
                    // Mode 10 sends only the credentials, key and type fields with no files.
                    exitCode = Upload(EventKey, mail, pass, Pattern, files);
                    break;
                case 11:
                    {
                        // Writes a fresh event.cfg holding the directory name and key, so it
                        // always exists for the loop below and is sent as "1.cfg".
                        StreamWriter streamWriter = new StreamWriter(Common.EventDir + "\\" + cfgname[1], append: false, Common.ste);
                        streamWriter.WriteLine("eventdir=" + Path.GetFileName(Common.EventDir));
                        streamWriter.WriteLine("accesskey=" + EventKey);
                        streamWriter.Close();
                        // main.cfg at index 0 comes from the configuration directory and is added
                        // unconditionally; the others are added only if present in the event
                        // directory. For example, TimeTable.cfg at index 6 is sent as "6.cfg".
                        int num2 = checked(cfgname.Length - 1);
                        for (int i = 0; i <= num2; i = checked(i + 1))
                        {
                            if (i == 0)
                            {
                                files.Add(Conversions.ToString(i) + ".cfg", Common.ConfigDir + "\\" + cfgname[i]);
                            }
                            else if (File.Exists(Common.EventDir + "\\" + cfgname[i]))
                            {
                                files.Add(Conversions.ToString(i) + ".cfg", Common.EventDir + "\\" + cfgname[i]);
                            }
                        }
                        // The score sheet workbook from the data directory is sent as "1.xlsx"
                        // only when printing by Excel is enabled and the file exists.
                        switch (Common.setting.PrintScorebyExcel)
                        {
                            case true:
                                if (File.Exists(Common.setting.DataDir + "\\ScoreSheet.xlsx"))
                                {
                                    files.Add("1.xlsx", Common.setting.DataDir + "\\ScoreSheet.xlsx");
                                }
                                break;
                        }
                        exitCode = Upload(EventKey, mail, pass, Pattern, files);
                        // The temporary event.cfg is removed whatever Upload returned.
                        File.Delete(Common.EventDir + "\\" + cfgname[1]);
                        break;
                    }
                case 12:
                    // Mode 12 sends no files; the reply carries result files that Upload saves
                    // under the sub directory.
                    exitCode = Upload(EventKey, "", "", Pattern, files);
                    break;
                case 21:
                case 23:
                    exitCode = Upload(EventKey, mail, pass, Pattern, files);
                    break;
                case 22:
                    {
                        // A fourth argument narrows the result files to a name prefix: an argument
                        // "abc" gives the pattern "abc*", otherwise every file in the result
                        // folder is sent.
                        string path = "*";
                        if (Environment.GetCommandLineArgs().Length == 4)
                        {
                            path = Environment.GetCommandLineArgs()[3] + "*";
                        }
                        string[] resultFiles = Directory.GetFiles(Common.EventDir + "\\result", path);
                        for (int i = 0; i < resultFiles.Length; i = checked(i + 1))
                        {
                            string file = resultFiles[i];
                            // The ".none" suffix marks these entries; for mode 22 Upload strips it
                            // again and writes the bare name as the first line of each file part.
                            files.Add(Path.GetFileName(file) + ".none", file);
                        }
                        exitCode = Upload(EventKey, "", "", Pattern, files);
                        break;
                    }
            }
            // For modes below 20, a fourth argument is the handle of an anonymous pipe opened by
            // the caller, which receives the single line in message.
            if (Pattern < 20 && Environment.GetCommandLineArgs().Length == 4)
            {
                try
                {
                    using AnonymousPipeClientStream anonymousPipeClientStream = new AnonymousPipeClientStream(PipeDirection.Out, Environment.GetCommandLineArgs()[3]);
                    using StreamWriter streamWriter2 = new StreamWriter(anonymousPipeClientStream);
                    streamWriter2.WriteLine(message);
                }
                catch (UnauthorizedAccessException)
                {
                    // Mono does not hand the pipe handle to the child: the message goes to the
                    // standard output, which the caller reads instead.
                    using StreamWriter stdout = new StreamWriter(Console.OpenStandardOutput(), new System.Text.UTF8Encoding(false));
                    stdout.WriteLine(message);
                }
            }
            // Exit codes from Upload: 0 success, 1 no connection, 2 server reply not "OK", 3 a
            // file could not be saved, 4 other failures, -1 when the settings download sets its
            // second flag.
            Environment.Exit(exitCode);
        }

        /// <summary>
        /// Builds the whole multipart body in memory as a list of byte arrays while counting its
        /// length, posts it to ResultUrl, then handles the reply according to type; returns the
        /// exit code that Main passes on.
        /// </summary>
        private static int Upload(string accesskey, string mail, string pass, int type, Dictionary<string, string> files)
        {
            int tickCount = Environment.TickCount;
            // The tick count at call time serves as the multipart boundary string.
            string boundary = tickCount.ToString();
            HttpWebRequest httpWebRequest = (HttpWebRequest)WebRequest.Create(ResultUrl);
            httpWebRequest.Method = "POST";
            httpWebRequest.ContentType = "multipart/form-data; boundary=" + boundary;
            List<byte[]> list = new List<byte[]>();
            int contentLength = 0;
            string part = "";
            // Credential fields are sent only for the authentication, settings-upload and
            // settings-download types.
            switch (type)
            {
                case 10:
                case 11:
                case 21:
                    part = "--" + boundary + "\r\nContent-Disposition: form-data; name=\"mail\"\r\n\r\n";
                    part = part + mail + "\r\n";
                    list.Add(Common.ste.GetBytes(part));
                    contentLength += list[checked(list.Count - 1)].Length;
                    part = "--" + boundary + "\r\nContent-Disposition: form-data; name=\"pass\"\r\n\r\n";
                    part = part + pass + "\r\n";
                    list.Add(Common.ste.GetBytes(part));
                    contentLength += list[checked(list.Count - 1)].Length;
                    break;
            }
            part = "--" + boundary + "\r\nContent-Disposition: form-data; name=\"key\"\r\n\r\n";
            part = part + accesskey + "\r\n";
            list.Add(Common.ste.GetBytes(part));
            contentLength += list[checked(list.Count - 1)].Length;
            part = "--" + boundary + "\r\nContent-Disposition: form-data; name=\"type\"\r\n\r\n";
            part = part + type.ToString() + "\r\n";
            list.Add(Common.ste.GetBytes(part));
            contentLength += list[checked(list.Count - 1)].Length;
            // Uploads from modes 20 and above expire seven days after today; modes below 20 take
            // the date from the event directory name, whose part before the first '_' is parsed
            // with dots turned into slashes, so "yyyy.MM.dd_name" gives that day.
            DateTime dateTime = DateAndTime.Today;
            if (type < 20)
            {
                dateTime = DateTime.Parse(Path.GetFileName(Common.EventDir).Split('_')[0].Replace(".", "/"));
            }
            part = "--" + boundary + "\r\nContent-Disposition: form-data; name=\"expired\"\r\n\r\n" + dateTime.AddDays(7.0).ToString("yyyy-MM-dd") + "\r\n";
            list.Add(Common.ste.GetBytes(part));
            contentLength += list[checked(list.Count - 1)].Length;
            // Each file becomes a header part followed by its raw bytes with a trailing CR LF,
            // which closes the part before the next boundary.
            foreach (string key in files.Keys)
            {
                part = "--" + boundary + "\r\nContent-Disposition: form-data; name=\"file\"; filename=\"" + key + "\"\r\nContent-Type: application/octet-stream\r\nContent-Transfer-Encoding: binary\r\n\r\n";
                // For mode 22 the part content starts with the file's bare name and a CR LF, so
                // "a.txt.none" sends "a.txt" followed by the file bytes.
                if (type == 22)
                {
                    part = part + key.Replace(".none", "") + "\r\n";
                }
                list.Add(Common.ste.GetBytes(part));
                contentLength += list[checked(list.Count - 1)].Length;
                FileStream fileStream = new FileStream(files[key], FileMode.Open, FileAccess.Read);
                // The array is two bytes longer than the file, so a 10-byte file gives 12 bytes:
                // the file fills indexes 0 to 9 and the last two are replaced by CR and LF.
                byte[] fileBytes = new byte[checked((int)(fileStream.Length + 1L) + 1)];
                fileStream.Read(fileBytes, 0, fileBytes.Length);
                fileStream.Close();
                fileBytes[checked(fileBytes.Length - 2)] = Common.ste.GetBytes("\r")[0];
                fileBytes[checked(fileBytes.Length - 1)] = Common.ste.GetBytes("\n")[0];
                list.Add(fileBytes);
                contentLength += fileBytes.Length;
            }
            part = "--" + boundary + "--\r\n";
            list.Add(Common.ste.GetBytes(part));
            contentLength += list[checked(list.Count - 1)].Length;
            string logTitle = "";
            // The tick count variable is reused to hold the type for choosing the log title.
            tickCount = type;
            switch (tickCount)
            {
                case 1:
                case 2:
                case 3:
                case 4:
                    logTitle = "タイムテーブルアップロード";
                    break;
                case 10:
                    logTitle = "認証";
                    break;
                case 11:
                    logTitle = "設定ファイルアップロード";
                    break;
                case 12:
                    logTitle = "結果ファイルダウンロード";
                    break;
                case 21:
                case 23:
                    logTitle = "設定ファイルダウンロード";
                    break;
                case 22:
                    logTitle = "結果ファイルアップロード";
                    break;
            }
            logTitle += "(UploadFile)";
            try
            {
                // The length must equal the sum of every part added above. That is why each
                // list.Add is followed by adding its length to contentLength, and why parts are
                // written out in list order.
                httpWebRequest.ContentLength = contentLength;
                Stream requestStream = httpWebRequest.GetRequestStream();
                int num2 = checked(list.Count - 1);
                for (int i = 0; i <= num2; i = checked(i + 1))
                {
                    requestStream.Write(list[i], 0, list[i].Length);
                }
                requestStream.Close();
                HttpWebResponse httpWebResponse = (HttpWebResponse)httpWebRequest.GetResponse();
                // An HTML content type marks a text reply whose first line is the status; any
                // other content type is treated as a binary download.
                if (httpWebResponse.ContentType.Contains("text/html"))
                {
                    using StreamReader streamReader = new StreamReader(httpWebResponse.GetResponseStream(), Common.ste);
                    string reply = streamReader.ReadLine();
                    // Any first line other than "OK" is logged and returned as code 2 with the
                    // reply appended to message.
                    if (Operators.CompareString(reply, "OK", TextCompare: false) != 0)
                    {
                        Common.Log(reply, logTitle);
                        message = "(データ転送エラー)" + reply;
                        return 2;
                    }
                    string seqno = "";
                    switch (type)
                    {
                        // After "OK", the result reply repeats a block of two lines and a file
                        // body: the first line is read and dropped, the second is the file name
                        // under the sub directory, and SaveFile then reads the body up to its end
                        // marker.
                        case 12:
                            {
                                if (!Directory.Exists(Common.EventDir + "\\sub\\"))
                                {
                                    Directory.CreateDirectory(Common.EventDir + "\\sub\\");
                                }
                                while (!streamReader.EndOfStream)
                                {
                                    seqno = streamReader.ReadLine();
                                    seqno = streamReader.ReadLine();
                                    string subDir = Common.EventDir + "\\sub\\";
                                    string target = subDir + seqno;
                                    // Names that resolve outside the sub directory are not saved;
                                    // a failed file is only logged, so the loop goes on with the
                                    // next one and the call still returns 0.
                                    if (!IsInsideDirectory(subDir, target) || !SaveFile(target, streamReader))
                                    {
                                        Common.Log("ファイルの保存に失敗しました:" + seqno, logTitle);
                                    }
                                }
                                break;
                            }
                        case 21:
                            {
                                // The first response line after "OK" holds space-separated flags.
                                // If it has fewer than two fields, flags[1] throws, and the
                                // handler below turns that into exit code 4.
                                string[] flags = streamReader.ReadLine().Split(' ');
                                try
                                {
                                    // A first flag of 1 empties the event directory, including
                                    // subdirectories, before the new settings are written.
                                    if (Conversions.ToDouble(flags[0]) == 1.0)
                                    {
                                        string[] eventFiles = Directory.GetFiles(Common.EventDir, "*", SearchOption.AllDirectories);
                                        foreach (string path in eventFiles)
                                        {
                                            File.Delete(path);
                                        }
                                    }
                                    while (!streamReader.EndOfStream)
                                    {
                                        seqno = streamReader.ReadLine();
                                        // When the directory was emptied, a sequence number equal
                                        // to the last cfgname index ends the download at once, so
                                        // that file and anything after it are not saved.
                                        if (Conversions.ToDouble(seqno) == checked(cfgname.Length - 1) && Conversions.ToDouble(flags[0]) == 1.0)
                                        {
                                            break;
                                        }
                                        // Each number must be an integer from 0 to the last
                                        // cfgname index; its body is saved into the event
                                        // directory under cfgname at that index, so "6" writes
                                        // TimeTable.cfg. Anything else stops the download with
                                        // code 3.
                                        if (!Versioned.IsNumeric(seqno) || 0 > Conversions.ToInteger(seqno) || Conversions.ToInteger(seqno) >= cfgname.Length || !SaveFile(Common.EventDir + "\\" + cfgname[Conversions.ToInteger(seqno)], streamReader))
                                        {
                                            Common.Log("ファイルの保存に失敗しました seqno:" + seqno, logTitle);
                                            message = "ダウンロードした設定ファイルを保存できませんでした";
                                            return 3;
                                        }
                                    }
                                    // A second flag of 1 makes the call return -1 instead of 0
                                    // after all files are saved.
                                    if (Conversions.ToDouble(flags[1]) == 1.0)
                                    {
                                        return -1;
                                    }
                                }
                                catch (Exception Ex)
                                {
                                    ProjectData.SetProjectError(Ex);
                                    Exception ex = Ex;
                                    Common.Log("ファイルの保存に失敗しました:" + seqno + "\r\n" + ex.Message, logTitle);
                                    message = "ダウンロードファイルエラー：" + ex.Message;
                                    ProjectData.ClearProjectError();
                                    return 4;
                                }
                                break;
                            }
                    }
                }
                else
                {
                    // Only type 23 opens a target file; for other types the stream stays null and
                    // the copy loop is skipped.
                    byte[] buffer = new byte[1024];
                    FileStream fileStream2 = null;
                    try
                    {
                        switch (type)
                        {
                            case 23:
                                fileStream2 = new FileStream(Common.EventDir + "\\ScoreSheet.xlsx", FileMode.Create, FileAccess.Write);
                                break;
                        }
                        // Copies the response in blocks of up to 1024 bytes until a read returns 0
                        // at the end of the stream.
                        while (fileStream2 != null)
                        {
                            int num3 = httpWebResponse.GetResponseStream().Read(buffer, 0, buffer.Length);
                            if (num3 == 0)
                            {
                                break;
                            }
                            fileStream2.Write(buffer, 0, num3);
                        }
                        fileStream2?.Close();
                        // An empty download leaves a zero-length workbook, which is deleted so no
                        // empty score sheet remains.
                        switch (new FileInfo(Common.EventDir + "\\ScoreSheet.xlsx").Length)
                        {
                            case 0L:
                                File.Delete(Common.EventDir + "\\ScoreSheet.xlsx");
                                break;
                        }
                    }
                    catch (Exception Ex2)
                    {
                        ProjectData.SetProjectError(Ex2);
                        Exception ex2 = Ex2;
                        Common.Log("ファイルの保存に失敗しました:ScoreSheet.xlsx", logTitle, blMsgbox: false, ex2);
                        message = "スコアシートエクセルの保存ができませんでした";
                        ProjectData.ClearProjectError();
                        return 3;
                    }
                    finally
                    {
                        // Runs on every exit path, so the target file and the response stream are
                        // closed even when saving fails.
                        fileStream2?.Close();
                        httpWebResponse.GetResponseStream().Close();
                    }
                }
            }
            catch (WebException Ex3)
            {
                // Any WebException, raised while sending the request or reading the response, is
                // returned as code 1 without a log entry.
                ProjectData.SetProjectError(Ex3);
                WebException ex3 = Ex3;
                message = "インターネットに接続できません";
                ProjectData.ClearProjectError();
                return 1;
            }
            catch (Exception Ex4)
            {
                // Other failures, such as an unreadable upload file or a bad date in the directory
                // name, are logged and returned as code 4.
                ProjectData.SetProjectError(Ex4);
                Exception ex4 = Ex4;
                Common.Log("インターネットへの接続に失敗しました\r\n" + ex4.Message, logTitle, blMsgbox: false, ex4);
                message = "(インターネット接続エラー)" + ex4.Message;
                ProjectData.ClearProjectError();
                return 4;
            }
            return 0;
        }

        /// <summary>
        /// Returns true only when path resolves to a location strictly below baseDir; the
        /// comparison ignores case, and any path error counts as outside.
        /// </summary>
        private static bool IsInsideDirectory(string baseDir, string path)
        {
            try
            {
                string root = Path.GetFullPath(baseDir);
                // Under Mono (MONO_IOMAP) GetFullPath gives the path with "/".
                if (!root.EndsWith("\\") && !root.EndsWith("/"))
                {
                    root += "\\";
                }
                // Resolving the full path removes ".." segments, so a name such as "..\x" resolves
                // to the parent of the base and fails the prefix test.
                string full = Path.GetFullPath(path);
                // The root always ends in a separator, so a sibling such as "sub2" does not count
                // as inside "sub". The length test also excludes the root itself.
                return full.Length > root.Length && full.StartsWith(root, StringComparison.OrdinalIgnoreCase);
            }
            catch (Exception)
            {
                return false;
            }
        }

        /// <summary>
        /// Copies lines from the shared reader into filename until the end marker, leaving the
        /// reader at the start of the next block; returns false if anything throws.
        /// </summary>
        private static bool SaveFile(string filename, StreamReader sr)
        {
            try
            {
                using (StreamWriter streamWriter = new StreamWriter(filename, false))
                {
                    while (!sr.EndOfStream)
                    {
                        string text = sr.ReadLine();
                        // A line holding one tab escapes the next line: two tab lines in a row end
                        // the file, while a tab followed by "x" writes both lines. Thus "a", tab,
                        // "b", tab, tab writes "a", a tab line and "b".
                        if (Operators.CompareString(text, "\t", TextCompare: false) == 0)
                        {
                            text = sr.ReadLine();
                            if (Operators.CompareString(text, "\t", TextCompare: false) == 0)
                            {
                                break;
                            }
                            streamWriter.WriteLine("\t");
                        }
                        streamWriter.WriteLine(text);
                    }
                }
            }
            catch (Exception Ex)
            {
                ProjectData.SetProjectError(Ex);
                Exception ex = Ex;
                ProjectData.ClearProjectError();
                return false;
            }
            return true;
        }
    }
}
