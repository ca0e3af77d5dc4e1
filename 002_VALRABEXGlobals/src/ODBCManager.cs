/*
 * Calls the Windows ODBC installer library through P/Invoke to add system DSNs, look a DSN up in
 * odbc.ini and list installed drivers. CreateDSN builds a null-separated attribute block, chooses
 * its keys by the driver name, and reports failure as a returned string rather than an exception.
 * Both driver listings fill a 65535-char buffer and split the result on null characters.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Text;
using System.Runtime.InteropServices;

namespace VALRABEX.Globals
{
    public static class ODBCManager
    {
        /// <summary>
        /// Same numbers as the ODBC SQLRETURN codes; SQLInstallerError returns one of these.
        /// </summary>
        public enum SQL_RETURN_CODE
        {
            SQL_ERROR = -1,
            SQL_INVALID_HANDLE = -2,
            SQL_SUCCESS = 0,
            SQL_SUCCESS_WITH_INFO = 1,
            SQL_STILL_EXECUTING = 2,
            SQL_NEED_DATA = 99,
            SQL_NO_DATA = 100
        }


        private const short ODBC_ADD_DSN = 1; // Add data source
        private const short ODBC_CONFIG_DSN = 2; // Configure (edit) data source
        private const short ODBC_REMOVE_DSN = 3; // Remove data source
        private const short ODBC_ADD_SYS_DSN = 4; // Add system data source
        private const short ODBC_CONFIG_SYS_DSN = 5; // configure (edit) system data source
        private const short ODBC_REMOVE_SYS_DSN = 6; // remove system data source
        private const int vbAPINull = 0; // NULL Pointer


        /// <summary>
        /// The attributes go as a char array: Mono passes a string only up to its first null char.
        /// </summary>
        [DllImport("ODBCCP32.dll")]
        private static extern bool SQLConfigDataSource
               (IntPtr parent, int request, string driver, char[] attributes);

        /// <summary>
        /// Reads one key from an ini-style profile; the return is the number of characters copied
        /// into RetBuffer.
        /// </summary>
        [DllImport("ODBCCP32.dll")]
        private static extern int SQLGetPrivateProfileString(string lpszSection, string lpszEntry, string lpszDefault, StringBuilder RetBuffer, int cbRetBuffer, string lpszFilename);

        /// <summary>
        /// On success the buffer holds driver names, each ending in a null, with one more null at
        /// the end; pcbBufOut gets the character count.
        /// </summary>
        [DllImport("ODBCCP32.dll", CharSet = CharSet.Unicode, SetLastError = true)]
        private static extern bool SQLGetInstalledDriversW(char[] lpszBuf, ushort cbufMax, out ushort pcbBufOut);

        /// <summary>
        /// Same signature and Unicode marshaling as SQLGetInstalledDriversW;
        /// GetWindowsInstalledDrivers uses it in the same way.
        /// </summary>
        [DllImport("ODBCCP32.dll", CharSet = CharSet.Unicode, SetLastError = true)]
        public static extern bool SQLGetInstalledDrivers(char[] lpszBuf, ushort cbufMax, out ushort pcbBufOut);

        /// <summary>
        /// pfErrorCode receives the installer error code and pcbErrorMsg the length of the message
        /// text.
        /// </summary>
        [DllImport("ODBCCP32.dll", CharSet = CharSet.Auto)]
        public static extern SQL_RETURN_CODE SQLInstallerError(int iError, ref int pfErrorCode, System.Text.StringBuilder lpszErrorMsg, int cbErrorMsgMax, ref int pcbErrorMsg);


        /// <summary>
        /// Returns an empty string on success and text beginning "DSN creation failed- " otherwise,
        /// so callers test for an empty result instead of catching.
        /// </summary>
        public static string CreateDSN(string strDSNName, string _server, string _description, string _strDriver, string _strSchema)
        {

            string Query;
            string returnvalue = string.Empty;
            try
            {
                // The match is case-sensitive: "SQL Server" gets SERVER and DATABASE keys, while
                // "sql server" or any name without "SQL" gets SYSTEM and SCHEMA. A null driver
                // throws here and ends in the catch.
                if (_strDriver.Contains("SQL"))
                {
                    Query = "SERVER=" + _server + "\0";
                    Query += "DESCRIPTION=" + _description + "\0";
                    Query += "DSN=" + strDSNName + "\0";
                    // Each pair ends in \0 and the block ends in a second \0, the double-null
                    // layout SQLConfigDataSource reads.
                    Query += "DATABASE=" + _strSchema + "\0\0";
                }
                else
                {
                    Query = "SYSTEM=" + _server + "\0";
                    Query += "DESCRIPTION =" + _description + "\0";
                    Query += "DSN=" + strDSNName + "\0";
                    Query += "SCHEMA=" + _strSchema + "\0\0";
                }


                //Create a DSN in ODBC connection
                bool isCreatedDSN = SQLConfigDataSource((System.IntPtr)0, ODBC_ADD_SYS_DSN, _strDriver, Query.ToCharArray());

                // On failure only the first installer error (index 1) is fetched, into a 512-char
                // buffer, and appended to the message.
                if (isCreatedDSN == false)//if DSN is  not created
                {
                    //In case of errors
                    StringBuilder lpszMsg = new StringBuilder(512);
                    int pirc = 0;
                    int pcchMsgMax = 0;
                    ODBCManager.SQLInstallerError(1, ref pirc, lpszMsg, lpszMsg.Capacity, ref pcchMsgMax);
                    returnvalue = "DSN creation failed- " + lpszMsg;
                }
                return returnvalue;
            }
            catch (Exception ex)
            {
                // The inner exception's ToString, which includes its stack trace, is preferred
                // over the outer message.
                if (ex.InnerException != null) returnvalue = "DSN creation failed- " + ex.InnerException.ToString();
                else returnvalue = "DSN creation failed- " + ex.Message;
                return returnvalue;
            }
        }

        /// <summary>
        /// Looks the name up under [ODBC Data Sources] and discards the text; the return is the
        /// length of the value found, so an absent DSN gives 0 because the default is empty.
        /// </summary>
        public static int CheckForDSN(string strDSNName)
        {
            StringBuilder trashcan = new StringBuilder(200);
            return ODBCManager.SQLGetPrivateProfileString("ODBC Data Sources", strDSNName, "", trashcan, 200, "odbc.ini");
        }

        public static List<string> GetInstalledDriver()
        {
            bool isSucceeded;
            ushort pcbBufOut;
            char[] lpszBuf = new char[65535];
            string[] results;

            List<string> list = new List<string>();
            isSucceeded = SQLGetInstalledDriversW(lpszBuf, 65535, out pcbBufOut);

            // When the call fails the empty list is returned.
            if (isSucceeded)
            {
                // Keeping pcbBufOut - 1 chars: for "A\0B\0\0" with a count of 5 this keeps
                // "A\0B\0", which splits into "A", "B" and an empty last entry. A count of 0 gives
                // a length of -1, and creating the array throws.
                char[] result = new char[pcbBufOut - 1];
                Array.Copy(lpszBuf, result, pcbBufOut - 1);
                String LS = new String(result);
                results = LS.Split('\0');
                list = new List<string>(results);

            }
            return list;
        }



        /// <summary>
        /// Same steps as GetInstalledDriver, through the SQLGetInstalledDrivers declaration.
        /// </summary>
        public static List<string> GetWindowsInstalledDrivers()
        {
            bool isSucceeded;
            ushort pcbBufOut;
            char[] lpszBuf = new char[65535];
            string[] results;




            List<string> list = new List<string>();
            isSucceeded = SQLGetInstalledDrivers(lpszBuf, 65535, out pcbBufOut);

            if (isSucceeded)
            {
                char[] result = new char[pcbBufOut - 1];
                Array.Copy(lpszBuf, result, pcbBufOut - 1);
                String LS = new String(result);
                results = LS.Split('\0');
                list = new List<string>(results);

            }
            return list;
        }
    }
}
