// Stand-in for the Crystal Reports engine (CrystalDecisions.CrystalReports.Engine): a report
// document that loads a report file and keeps the logon, parameters and data given to it. It
// cannot render a report; the stand-in viewer shows what the document was given.
using System;
using System.Collections.Generic;
using System.Data;
using System.IO;

namespace CrystalDecisions.CrystalReports.Engine
{
    public class LoadSaveReportException : Exception
    {
        public LoadSaveReportException(string message) : base(message)
        {
        }
    }

    public class ReportDocument
    {
        internal readonly List<KeyValuePair<string, object>> Parameters = new List<KeyValuePair<string, object>>();
        internal string LogonUser, LogonPassword, LogonServer, LogonDatabase;
        internal DataSet Data;

        public string FileName { get; private set; }

        /// <summary>Throws, as the engine does, when the report file is missing.</summary>
        public void Load(string filename)
        {
            if (!File.Exists(filename))
                throw new LoadSaveReportException("Load report failed: " + filename);
            FileName = filename;
        }

        public void SetDatabaseLogon(string user, string password, string server, string database)
        {
            LogonUser = user;
            LogonPassword = password;
            LogonServer = server;
            LogonDatabase = database;
        }

        /// <summary>Setting a parameter again replaces its value.</summary>
        public void SetParameterValue(string name, object val)
        {
            Parameters.RemoveAll(p => p.Key == name);
            Parameters.Add(new KeyValuePair<string, object>(name, val));
        }

        public void SetDataSource(DataSet dataSet)
        {
            Data = dataSet;
        }
    }
}
