using System;
using System.Collections.Generic;
using System.Reflection;
using System.Windows.Forms;
using System.IO;
using Microsoft.Win32;
using System.Runtime.InteropServices;
using System.Data;
using System.Net;
using System.Diagnostics;

namespace SYRITRA.AutoUpdate
{
    public class VersionInfo
    {
        #region vars
        public enum Action { NONE, DLLREGISTER, EXEC };
        public class FileUpdateInfo
        {
            string _filename = "";
            string _version = "";
            Action _action = Action.NONE;
            string _description = "";
            public string FileName { get { return _filename; } }
            public string Version { get { return _version; } }
            public Action Action { get { return _action; } }
            public string Description { get { return _description; } }
            public FileUpdateInfo(string filename, string version, Action action, string description)
            {
                _filename = filename;
                _version = version;
                _action = action;
                _description = description;
            }
            public override bool Equals(object obj)
            {
                bool bRet = false;
                FileUpdateInfo info = obj as VersionInfo.FileUpdateInfo;
                if (null != info && _filename.ToLower() == info.FileName.ToLower() && _version.ToLower() == info.Version.ToLower() && _action == info.Action && _description.ToLower() == info.Description.ToLower())
                {
                    bRet = true;
                }
                return bRet;
            }
        }
        public class FileVersionEntry
        {
            private string _filename = "";
            private string _version = "";
            public string FileName { get { return _filename; } }
            public string Version { get { return _version; } }
            public FileVersionEntry(string filename, string version)
            {
                _filename = filename;
                _version = version;
            }
        }
        private struct VS_FIXEDFILEINFO
        {
            private uint dwSignature;
            private uint dwStrucVersion;
            private uint dwFileVersionMS;
            private uint dwFileVersionLS;
            private uint dwProductVersionMS;
            private uint dwProductVersionLS;
            private uint dwFileFlagsMask;
            private uint dwFileFlags;
            private uint dwFileOS;
            private uint dwFileType;
            private uint dwFileSubtype;
            private uint dwFileDateMS;
            private uint dwFileDateLS;
        }
        private static List<string> _listFiles = new List<string>();
        private static List<FileVersionEntry> _listVersions = new List<FileVersionEntry>();
        private static string BASEURL = "http://www.videoupdates.example/VideoUpdate/";
        #region file versioning API import - https://docs.microsoft.com/en-us/windows/desktop/api/winver/nf-winver-getfileversioninfow
        [DllImport("version.dll")]
        private static extern int GetFileVersionInfoSize(string filename, out int handle);
        [DllImport("version.dll")]
        private static extern bool GetFileVersionInfo(string filename, ref int handle, int len, byte[] buffer);
        [DllImport("version.dll")]
        private static extern bool VerQueryValue(byte[] pBlock, string pSubBlock, out string pValue, out uint len);
        [DllImport("version.dll")]
        private static extern bool VerQueryValue(byte[] pBlock, string pSubBlock, out IntPtr pValue, out uint len);
        [DllImport("version.dll")]
        private static extern bool VerQueryValue(byte[] pBlock, string pSubBlock, out VS_FIXEDFILEINFO pValue, out uint len);
        #endregion file versioning API import
        #region shell DLL import - https://docs.microsoft.com/en-us/windows/desktop/api/shellapi/nf-shellapi-shellexecutea
        private enum ShowCommands
        {
            SW_HIDE = 0,
            SW_SHOWNORMAL = 1,
            SW_NORMAL = 1,
            SW_SHOWMINIMIZED = 2,
            SW_SHOWMAXIMIZED = 3,
            SW_MAXIMIZE = 3,
            SW_SHOWNOACTIVATE = 4,
            SW_SHOW = 5,
            SW_MINIMIZE = 6,
            SW_SHOWMINNOACTIVE = 7,
            SW_SHOWNA = 8,
            SW_RESTORE = 9,
            SW_SHOWDEFAULT = 10,
            SW_FORCEMINIMIZE = 11,
            SW_MAX = 11
        }
        [DllImport("shell32.dll")]
        private static extern IntPtr ShellExecute(IntPtr hwnd, string lpOperation, string lpFile, string lpParameters, string lpDirectory, ShowCommands nShowCmd);
        #endregion shell DLL import
        #region kernel32 api import https://docs.microsoft.com/en-us/windows/desktop/api/winbase/nf-winbase-copyfile
        [DllImport("kernel32.dll")]
        private static extern bool CopyFile(string lpExistingFileName, string lpNewFileName, bool bFailIfExists);
        [DllImport("kernel32.dll")]
        private static extern bool DeleteFile(string lpFileName);
        #endregion kernel32 api import
        private static readonly string AUTOUPDATER_EXE = "AutoUpdater.exe";
        private static readonly string AUTOUPDATER_EXE_TMP = "AutoUpdater.exe.tmp";
        /// <summary>
        /// Set or get the base URL to use for the update version check
        /// </summary>
        public static string BaseURL
        {
            get { return BASEURL; }
            set {
                BASEURL = value;
                if (!BASEURL.Trim().EndsWith("/"))
                {
                    BASEURL = BASEURL.Trim() + "/";
                }
            }
        }
        #endregion vars

        /// <summary>
        /// Retrieve the version information from an explicit file
        /// </summary>
        /// <param name="files">Full path to 1 or more files to retrieve version info</param>
        /// <param name="bWalkDependency">True to follow dependencies or false to retrieve for just the submitted file parameters, true = follow dependencyies</param>
        public static List<FileVersionEntry> GetVersionInfo(string[] files, bool bWalkDependency)
        {
            _listFiles.Clear();
            _listVersions.Clear();
            foreach (string file in files)
            {
                WalkDependencyTree(file, bWalkDependency);
            }
            return _listVersions;
        }
        /// <summary>
        /// Check if the file is .Net managed code
        /// </summary>
        /// <param name="file">Full path to file to check</param>
        /// <returns>True = is .Net managed code, false = is not .Net managed code</returns>
        private static bool IsDotNetCode(string file)
        {
            bool bRet = false;
            if (File.Exists(file))
            {
                try
                {
                    AssemblyName an = AssemblyName.GetAssemblyName(file);
                    bRet = true; // If file exists and is .Net code then it wont fail from here
                }
                catch (BadImageFormatException) { } //file isnt .dot net
            }
            return bRet;
        }
        /// <summary>
        /// Handles finding all referenced components of an assembly for AxHost derives objects
        /// </summary>
        /// <param name="assembly">Assembly to process for AxHost in</param>
        private static void CheckForAxHost(Assembly assembly)
        {
            //Get all referenced assemblies
            foreach (AssemblyName axAssemblyName in assembly.GetReferencedAssemblies())
            {
                try
                {
                    Assembly.Load(axAssemblyName);
                }
                catch (System.IO.FileNotFoundException) {
                    //referenced assembly not in GAC, have to do a local file load for it to find the aximp.dll
                    if (File.Exists(Path.GetDirectoryName(assembly.Location) + "\\" + axAssemblyName.Name + ".dll"))
                    {
                        Assembly.Load(AssemblyName.GetAssemblyName(Path.GetDirectoryName(assembly.Location) + "\\" + axAssemblyName.Name + ".dll"));
                    }
                }
            }
            //look for AxHost derived objects in the assembly
            try
            {
                foreach (Type type in assembly.GetTypes())
                {
                    if (type.BaseType == typeof(AxHost))
                    {
                        //Found an AxHost derived object, now get the assemblies that constituted creation of that object, which will include assemblies in the GAC but are located in PIM
                        foreach (object oCAtt in type.GetCustomAttributes(true))
                        {
                            if (oCAtt.GetType() == typeof(AxHost.ClsidAttribute))
                            {
                                AxHost.ClsidAttribute att = oCAtt as AxHost.ClsidAttribute;
                                RegistryKey myKey = Registry.ClassesRoot;
                                RegistryKey subKey = myKey.OpenSubKey("CLSID\\" + att.Value + "\\InprocServer32");
                                if (null != subKey)
                                {
                                    string strInprocServer32 = subKey.GetValue(null).ToString();
                                    subKey.Close();
                                    myKey.Close();
                                    GetFileVersionNumber(strInprocServer32);
                                    break;
                                }
                            }
                        }
                    }
                }
            }
            catch (ReflectionTypeLoadException) { } //one or more dependent files is missing.
        }
        /// <summary>
        /// Resovle the vresion number of a native dll from its FileVersion
        /// 
        /// The Visual Studio 2008 Fusion log viewer only works with managed assemblies – it won’t produce any output when it tries to examine a native DLL. 
        /// The Fusion log viewer uses assembly metadata to obtain information about assemblies, and native DLLs don’t contain managed metadata.
        /// For that reason, we need to opt for an alternative method to list native DLLs that Windows is trying to load. 
        /// https://www.red-gate.com/simple-talk/dotnet/software-tools/using-the-clr-profiling-api-to-detect-missing-native-dlls/
        /// </summary>
        /// <param name="file">Native dll to check</param>
        /// <returns>True = sucessfully retrieved version info from native dll, false = could not retrieve version info from native code</returns>
        private static bool GetFileVersionNumber(string file)
        {
            bool bRet = false;
            int verHandle = 0;
            int verSize = GetFileVersionInfoSize(file, out verHandle);
            byte[] verData = new byte[verSize];
            if (GetFileVersionInfo(file, ref verHandle, verSize, verData))
            {
                IntPtr langCodePageHandle = IntPtr.Zero;
                uint len = 0;
                if (VerQueryValue(verData, @"\VarFileInfo\Translation", out langCodePageHandle, out len))
                {
                    int langID = System.Runtime.InteropServices.Marshal.ReadInt16(langCodePageHandle);
                    int codePage = System.Runtime.InteropServices.Marshal.ReadInt16(langCodePageHandle, 2);
                    string langCode = string.Format("{0:X4}{1:X4}", langID, codePage);
                    string verQuery = @"\StringFileInfo\" + langCode + @"\FileVersion";
                    string verString;
                    bRet = VerQueryValue(verData, verQuery, out verString, out len);
                    _listVersions.Add(new FileVersionEntry(file, verString.Replace(" ", "").Replace(',', '.')));
                }
            }
            return bRet;
        }
        /// <summary>
        /// Walk through dependencies
        /// </summary>
        /// <param name="file">file to get dependency info for</param>
        /// <param name="bWalkDependency">True to follow dependencyies or false to retrieve for just the submitted file parameters, true = follow dependencyies</param>
        private static void WalkDependencyTree(string file, bool bWalkDependency)
        {
            if (!_listFiles.Contains(file))
            {
                _listFiles.Add(file);
                if (IsDotNetCode(file))
                {
                    AssemblyName an;
                    Assembly assembly;
                    if (file == AUTOUPDATER_EXE_TMP)
                    {
                        assembly = Assembly.LoadFile(Path.GetDirectoryName(Assembly.GetEntryAssembly().Location) + "\\" + AUTOUPDATER_EXE_TMP); //Have to use LoadFile instead of GetAssemblyName since we cannot overwrite the parent exe for replacement purposes, which does get used.
                        an = assembly.GetName();
                    }
                    else
                    {
                        an = AssemblyName.GetAssemblyName(file);
                        assembly = Assembly.Load(an);
                    }
                    if (an.Version.Major == 0 && an.Version.Minor == 0 && an.Version.Build == 0 && an.Version.Revision == 0)
                    {
                        GetFileVersionNumber(file); //Microsoft managed code itself does not have version info in OS installed, need to retrieve from native dll load.
                    }
                    else
                    {
                        string strVersion = an.Version.Major + "." + an.Version.Minor + "." + an.Version.Build + "." + an.Version.Revision;
                        _listVersions.Add(new FileVersionEntry(file, strVersion));
                    }
                    CheckForAxHost(assembly);
                    if (bWalkDependency)
                    {
                        string strAssemblyExecutablePath = Path.GetDirectoryName(assembly.Location);
                        foreach (AssemblyName axAssemblyName in assembly.GetReferencedAssemblies())
                        {
                            Assembly assemblyRef = null;
                            try
                            {
                                try
                                {
                                    assemblyRef = Assembly.Load(axAssemblyName);
                                }
                                catch (System.IO.FileNotFoundException)
                                {
                                    //referenced assembly not in GAC, have to do a local file load for it to find the aximp.dll
                                    if (File.Exists(strAssemblyExecutablePath + "\\" + axAssemblyName.Name + ".dll"))
                                    {
                                        assemblyRef = Assembly.LoadFile(strAssemblyExecutablePath + "\\" + axAssemblyName.Name + ".dll");
                                    }
                                }
                            }
                            catch (Exception) { } //cant load referenced assembly - likely native
                            if (null != assemblyRef && System.IO.Path.GetDirectoryName(assemblyRef.Location).ToLower().IndexOf(@"\windows\microsoft.net\") < 0 && System.IO.Path.GetDirectoryName(assemblyRef.Location).ToLower().IndexOf(@"\windows\assembly\") < 0) //its a dll in program files that references another dll somewhere strange but is not microsoft .net - is assuming that the task at hand was to get versions for program files dlls not referenced .Net code elsewhere
                            {
                                WalkDependencyTree(assemblyRef.Location, bWalkDependency);
                            }
                        }
                        return;
                    }
                }
                else
                {
                    GetFileVersionNumber(file); //native code
                }
            }
        }
        /// <summary>
        /// Handles checking for updates to this parent executing assembly
        /// </summary>
        /// <returns>True = updates available, false = no updates available</returns>
        public static bool UpdatesAvailable()
        {
            return UpdatesAvailable(Assembly.GetEntryAssembly().Location);
        }
        /// <summary>
        /// Handles checking for updates to this assembly file
        /// </summary>
        /// <param name="file">Full path to file you want to check for updates for</param>
        /// <returns>True = updates available, false = no updates available</returns>
        public static bool UpdatesAvailable(string file)
        {
            bool bRet = false;
            try
            {
                string strXmlFileName = Path.GetFileNameWithoutExtension(file) + ".xml";
                using (WebClient client = new WebClient())
                {
                    client.DownloadFile(
                        BASEURL + strXmlFileName,
                        strXmlFileName
                    );
                }
                DataSet ds = new DataSet();
                ds.ReadXml(strXmlFileName);
                DeleteFile(AUTOUPDATER_EXE_TMP);
                CopyFile(AUTOUPDATER_EXE, AUTOUPDATER_EXE_TMP, true);
                List<FileVersionEntry> currentVersions = GetVersionInfo(
                    File.Exists(AUTOUPDATER_EXE_TMP) ?
                        new string[]{file, AUTOUPDATER_EXE_TMP } :
                        new string[]{file }, true
                    );
                if (1 == ds.Tables.Count && ds.Tables[0].TableName == "module" && ds.Tables[0].Columns.Contains("file") && ds.Tables[0].Columns.Contains("version"))
                {
                    foreach (DataRow dr in ds.Tables[0].Rows)
                    {
                        bool bFound = false;
                        foreach (FileVersionEntry fve in currentVersions)
                        {
                            if ((Convert.ToString(dr["file"]).ToLower() == Path.GetFileName(fve.FileName.ToLower())) || (Convert.ToString(dr["file"]).ToLower() == AUTOUPDATER_EXE.ToLower() && Convert.ToString(dr["file"]).ToLower() + ".tmp" == Path.GetFileName(fve.FileName.ToLower())))
                            {
                                bFound = true;
                                string[] stringSeparators = new string[] { "." };
                                string[] availableParts = Convert.ToString(dr["version"]).Split(stringSeparators, StringSplitOptions.None);
                                string[] installedParts = fve.Version.Split(stringSeparators, StringSplitOptions.None);
                                for (int i = 0; i < availableParts.Length; i++)
                                {
                                    int availablePart = Convert.ToInt32(availableParts[i]);
                                    int installedPart = Convert.ToInt32(installedParts[i]);
                                    if (availablePart > installedPart)
                                    {
                                        bRet = true;
                                        break;
                                    }
                                    else if (availablePart < installedPart)
                                    {
                                        break;
                                    }
                                }
                                break;
                            }
                        }
                        if (false == bFound)
                        {
                            bRet = true;
                        }
                        if (bRet)
                        {
                            break;
                        }
                    }
                }
            }
            catch (Exception ex)
            {
                Console.WriteLine(ex.Message);
            }
            return bRet;
        }
        /// <summary>
        /// Get list of availble updates as XML file contents - should be latest updates mixed with
        /// existing modules if module references changed - so that if some modules did not need to be
        /// updated but others did then should be able to ignore new module verisons of the unchanged modules
        /// </summary>
        /// <param name="file">Full path to file to retrieve version info for</param>
        /// <returns>List of available update information</returns>
        public static List<FileUpdateInfo> GetAvailableUpdates(string file)
        {
            List<FileUpdateInfo> listRet = new List<FileUpdateInfo>();
            try
            {
                string strXmlFileName = Path.GetFileNameWithoutExtension(file) + ".xml";
                using (WebClient client = new WebClient())
                {
                    client.DownloadFile(
                        BaseURL + strXmlFileName,
                        strXmlFileName
                    );
                }
                DataSet ds = new DataSet();
                ds.ReadXml(strXmlFileName);
                DeleteFile(AUTOUPDATER_EXE_TMP);
                CopyFile(AUTOUPDATER_EXE, AUTOUPDATER_EXE_TMP, true);
                List<FileVersionEntry> currentVersions = GetVersionInfo(
                    File.Exists(AUTOUPDATER_EXE_TMP) ?
                        new string[]{file, AUTOUPDATER_EXE_TMP } :
                        new string[] { file }, true
                );
                if (1 == ds.Tables.Count && ds.Tables[0].TableName == "module" && ds.Tables[0].Columns.Contains("file") && ds.Tables[0].Columns.Contains("version"))
                {
                    foreach (DataRow dr in ds.Tables[0].Rows)
                    {
                        bool bFound = false;
                        bool bMismatch = false;
                        foreach (FileVersionEntry fve in currentVersions)
                        {
                            if ((Convert.ToString(dr["file"]).ToLower() == Path.GetFileName(fve.FileName.ToLower())) || (Convert.ToString(dr["file"]).ToLower() == AUTOUPDATER_EXE.ToLower() && Convert.ToString(dr["file"]).ToLower() + ".tmp" == Path.GetFileName(fve.FileName.ToLower())))
                            {
                                bFound = true;
                                string[] stringSeparators = new string[] { "." };
                                string[] availableParts = Convert.ToString(dr["version"]).Split(stringSeparators, StringSplitOptions.None);
                                string[] installedParts = fve.Version.Split(stringSeparators, StringSplitOptions.None);
                                for (int i = 0; i < availableParts.Length; i++)
                                {
                                    int availablePart = Convert.ToInt32(availableParts[i]);
                                    int installedPart = Convert.ToInt32(installedParts[i]);
                                    if (availablePart > installedPart)
                                    {
                                        FileUpdateInfo info = new FileUpdateInfo(fve.FileName, Convert.ToString(dr["version"]), (Action)(dr.Table.Columns.Contains("action") && "" != Convert.ToString(dr["action"]) ? Enum.Parse(Action.NONE.GetType(), Convert.ToString(dr["action"])) : Action.NONE), dr.Table.Columns.Contains("desc") ? Convert.ToString(dr["desc"]) : "");
                                        if (!listRet.Contains(info))
                                        {
                                            listRet.Add(info);
                                        }
                                        bMismatch = true;
                                        break;
                                    }
                                    else if (availablePart < installedPart)
                                    {
                                        break;
                                    }
                                }
                                break;
                            }
                        }
                        if (false == bFound)
                        {
                            FileUpdateInfo info = new FileUpdateInfo(Convert.ToString(dr["file"]), Convert.ToString(dr["version"]), (Action)(dr.Table.Columns.Contains("action") && "" != Convert.ToString(dr["action"]) ? Enum.Parse(Action.NONE.GetType(), Convert.ToString(dr["action"])) : Action.NONE), dr.Table.Columns.Contains("desc") ? Convert.ToString(dr["desc"]) : "");
                            if (!listRet.Contains(info))
                            {
                                listRet.Add(info);
                            }
                            bMismatch = true;
                        }
                        if (bMismatch && ds.Tables[0].Columns.Contains("dependencies"))
                        {
                            //Check to see if record contains any dependency hints that could indicate other modules may need updating as well - dependency checks not exhaustive
                            string[] strDependencies = Convert.ToString(dr["dependencies"]).ToLower().Split(new char[]{','});
                            if (strDependencies.Length > 0 && strDependencies[0].Trim().Length > 0)
                            {
                                for (int idx = 0; idx < strDependencies.Length; idx ++)
                                {
                                    if (strDependencies[idx].Trim().Length > 0)
                                    {
                                        bool bFoundDependency = false;
                                        foreach (FileUpdateInfo fui in listRet)
                                        {
                                            if (fui.FileName.ToLower() == strDependencies[idx].Trim())
                                            {
                                                bFoundDependency = true;
                                                break;
                                            }
                                        }
                                        if (!bFoundDependency)
                                        {
                                            foreach (DataRow drDependent in ds.Tables[0].Rows)
                                            {
                                                if (Convert.ToString(drDependent["file"]).ToLower() == strDependencies[idx].Trim())
                                                {
                                                    FileUpdateInfo info = new FileUpdateInfo(Convert.ToString(drDependent["file"]), Convert.ToString(drDependent["version"]), (Action)(drDependent.Table.Columns.Contains("action") && "" != Convert.ToString(drDependent["action"]) ? Enum.Parse(Action.NONE.GetType(), Convert.ToString(drDependent["action"])) : Action.NONE), drDependent.Table.Columns.Contains("desc") ? Convert.ToString(drDependent["desc"]) : "");
                                                    if (!listRet.Contains(info))
                                                    {
                                                        listRet.Add(info);
                                                    }
                                                    bFoundDependency = true;
                                                    break;
                                                }
                                            }
                                            if (!bFoundDependency)
                                            {
                                                MessageBox.Show(@"Error - Unable to locate module entry for " + strDependencies[idx]);
                                            }
                                        }
                                    }
                                }
                            }
                        }
                    }
                }
            }
            catch (Exception ex)
            {
                Console.WriteLine(ex.Message);
                listRet.Clear();
            }
            return listRet;
        }
        /// <summary>
        /// Handles the entire update process for the parent executing assembly
        /// </summary>
        public static void StartUpdate()
        {
            List<FileUpdateInfo> listUpdates = GetAvailableUpdates(Assembly.GetEntryAssembly().Location);
            StreamWriter sw = new StreamWriter(File.Create(Path.GetFileNameWithoutExtension(Assembly.GetEntryAssembly().Location) + ".txt"));
            foreach (FileUpdateInfo fui in listUpdates)
            {
                if (AUTOUPDATER_EXE_TMP.ToLower() == fui.FileName.ToLower()) //this is a special case since the parent exectuing application uses AutoUpdater.exe, write the update to AutoUpdater.exe instead of the tmp file since the autoupdate app will overwrite immedaitely.
                {
                    DownloadFile(AUTOUPDATER_EXE, AUTOUPDATER_EXE);
                }
                else
                {
                    sw.WriteLine(fui.FileName + "\0" + fui.Version + "\0" + fui.Action.ToString() + "\0" + fui.Description);
                }
            }
            sw.Close();
            string strAutoUpdaterArgs = "pid=" + Process.GetCurrentProcess().Id.ToString() + " \"http=" + BASEURL + "\" \"file=" + Path.GetFileName(Assembly.GetEntryAssembly().Location) + "\" \"update=" + Path.GetFileNameWithoutExtension(Assembly.GetEntryAssembly().Location) + ".txt\"";
            Process.Start(new ProcessStartInfo(AUTOUPDATER_EXE, strAutoUpdaterArgs) { WorkingDirectory = Path.GetDirectoryName(Assembly.GetEntryAssembly().Location) });
        }
        /// <summary>
        /// Wrapper around WebClient that downloads a file relative to the base URL.
        /// </summary>
        /// <param name="file">Source file</param>
        /// <param name="dest">Destination file</param>
        /// <returns>True = success/false = any error</returns>
        public static bool DownloadFile(string file, string dest)
        {
            bool bRet = false;
            try
            {
                using (WebClient client = new WebClient())
                {
                    client.DownloadFile(BASEURL + file, dest);
                    bRet = true;
                }
            }
            catch (Exception ex)
            {
                Console.WriteLine(ex.Message);
            }
            return bRet;
        }
    }
}
