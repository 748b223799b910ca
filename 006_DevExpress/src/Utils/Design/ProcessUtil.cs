/*
 * Asks the Windows Restart Manager whether a given process holds a file open.
 * FileIsLockedByProcess opens a session and registers the single path. It queries the size of the
 * holder list, then fetches the list and scans it for the process id. The structs and enum mirror
 * the native layouts that RmGetList fills.
 */
using System;

using System.Runtime.InteropServices;
using System.Runtime.InteropServices.ComTypes;
using System.ComponentModel.Design;
using DevExpress.XtraEditors.Designer.Utils;
using DevExpress.Utils;

namespace DevExpress.Utils.Design {
    static class ProcessUtil {
        [StructLayout(LayoutKind.Sequential, CharSet = CharSet.Unicode)]
        struct RM_PROCESS_INFO {
            public RM_UNIQUE_PROCESS Process;

            /// <summary>
            /// The size is the maximum name length plus one character for the terminating null.
            /// </summary>
            [MarshalAs(UnmanagedType.ByValTStr, SizeConst = CCH_RM_MAX_APP_NAME + 1)]
            public string strAppName;

            [MarshalAs(UnmanagedType.ByValTStr, SizeConst = CCH_RM_MAX_SVC_NAME + 1)]
            public string strServiceShortName;

            public RM_APP_TYPE ApplicationType;
            public uint AppStatus;
            public uint TSSessionId;
            [MarshalAs(UnmanagedType.Bool)]
            public bool bRestartable;
        }
        struct RM_UNIQUE_PROCESS {
            public int dwProcessId;
            public System.Runtime.InteropServices.ComTypes.FILETIME ProcessStartTime;
        }
        const int RmRebootReasonNone = 0x0;
        const int CCH_RM_MAX_APP_NAME = 255;
        const int CCH_RM_MAX_SVC_NAME = 63;
        enum RM_APP_TYPE : int {
            RmUnknownApp = 0,
            RmMainWindow = 1,
            RmOtherWindow = 2,
            RmService = 3,
            RmExplorer = 4,
            RmConsole = 5,
            RmCritical = 1000
        }
        [DllImport("rstrtmgr.dll", CharSet = CharSet.Unicode)]
        static extern int RmRegisterResources(uint pSessionHandle,
                                                  UInt32 nFiles,
                                                  string[] rgsFilenames,
                                                  UInt32 nApplications,
                                                  [In] RM_UNIQUE_PROCESS[] rgApplications,
                                                  UInt32 nServices,
                                                  string[] rgsServiceNames);
        [DllImport("rstrtmgr.dll", CharSet = CharSet.Auto)]
        static extern int RmStartSession(out uint pSessionHandle, int dwSessionFlags, string strSessionKey);
        [DllImport("rstrtmgr.dll")]
        static extern int RmEndSession(uint pSessionHandle);
        [DllImport("rstrtmgr.dll")]
        static extern int RmGetList(uint dwSessionHandle,
                                        out uint pnProcInfoNeeded,
                                        ref uint pnProcInfo,
                                        [In, Out] RM_PROCESS_INFO[] rgAffectedApps,
                                        ref uint lpdwRebootReasons);
        /// <summary>
        /// Returns false on any API failure, so a caller cannot tell an error from an unlocked
        /// file.
        /// </summary>
        public static bool FileIsLockedByProcess(string path, int processId) {
            uint sessionHandle;
            // A fresh GUID gives each call its own session key.
            string key = Guid.NewGuid().ToString();
            int res = RmStartSession(out sessionHandle, 0, key);
            if(res != 0) {
                return false;
            }
            try {
                uint pnProcInfoNeeded = 0,
                    pnProcInfo = 0,
                    lpdwRebootReasons = RmRebootReasonNone;
                string[] resources = new string[] { path };
                res = RmRegisterResources(sessionHandle, (uint)resources.Length, resources, 0, null, 0, null);
                if(res != 0) {
                    return false;
                }
                // This first call passes no buffer, only to learn how many entries are needed; a
                // plain success here means no process holds the file.
                res = RmGetList(sessionHandle, out pnProcInfoNeeded, ref pnProcInfo, null, ref lpdwRebootReasons);
                // With two holding processes, for example, the first call reports pnProcInfoNeeded
                // = 2, the array is sized 2, and the second call fills it and sets pnProcInfo to
                // the count it wrote.
                if(res == 234) { // 234 == ERROR_MORE_DATA:
                    RM_PROCESS_INFO[] processInfo = new RM_PROCESS_INFO[pnProcInfoNeeded];
                    pnProcInfo = pnProcInfoNeeded;
                    res = RmGetList(sessionHandle, out pnProcInfoNeeded, ref pnProcInfo, processInfo, ref lpdwRebootReasons);
                    if(res == 0) {
                        // Loops up to pnProcInfo as updated by the second call, not the earlier
                        // needed count.
                        for(int i = 0; i < pnProcInfo; i++) {
                            try {
                                if(processInfo[i].Process.dwProcessId == processId) {
                                    return true;
                                }
                            } catch(ArgumentException) { }
                        }
                    } else {
                        return false;
                    }
                } else if(res != 0) {
                    return false;
                }
            } finally {
                // Runs on every exit once a session has started, early returns included.
                RmEndSession(sessionHandle);
            }
            return false;
        }
    }
}
