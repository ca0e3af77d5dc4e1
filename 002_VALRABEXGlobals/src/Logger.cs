/*
 * Writes messages to the Windows event log under source "Apparel" in log "Apparel and Footwear",
 * creating the source on first use; other methods remove the source or the whole log, and TestPath
 * logs the running assembly's folder.
 */
using System;
using System.Linq;
using System.Diagnostics;
using System.IO;
using System.Reflection;

namespace VALRABEX.Globals
{
    public class Logger
    {
        public static void WriteEventLogEntry(string message, EventLogEntryType eventType)
        {
            EventLog myLog = new EventLog();

            // Creating an event source needs administrative rights, and SourceExists can throw
            // when some logs can't be read; neither call is inside the try.
            if (!EventLog.SourceExists("Apparel"))
            {
                EventLog.CreateEventSource("Apparel", "Apparel and Footwear");
            }

            myLog.Source = "Apparel";
            int eventID = 8;

            try
            {
                // A null message makes Trim throw; that and any write failure are caught and the
                // exception message is written instead as an Error entry with the same ID.
                myLog.WriteEntry(message.Trim(), eventType, eventID);
            }
            catch (Exception ex)
            {
                myLog.WriteEntry(ex.Message, System.Diagnostics.EventLogEntryType.Error, eventID);
            }
            finally
            {
                myLog.Close();
            }
             
        }

        public static void ClearLog()
        {
            EventLog.DeleteEventSource("Apparel", "Apparel and Footwear");
        } 

        public static void DeleteLogFile()
        {
            EventLog.Delete("Apparel and Footwear");
        }

        public static void TestPath()
        {
            WriteEventLogEntry("Logger - TestPath => Testing", EventLogEntryType.Information);

            // CodeBase is a file URI; Uri.LocalPath turns it into a local path before the
            // directory is taken.
            string path = Path.GetDirectoryName(new Uri(Assembly.GetExecutingAssembly().CodeBase).LocalPath);

            WriteEventLogEntry("Logger - TestPath => Reading from Path: " + path, EventLogEntryType.Information);

        }
    }
}
