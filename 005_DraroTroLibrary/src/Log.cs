namespace DraroTro.Library
{
    using System;
    using System.Diagnostics;
    using System.IO;
    
    [System.Runtime.InteropServices.ComVisible(true)]
    public class Log
    {
        /// <summary>
        /// Get the log file path.
        /// </summary>
        private static string LogFile
        {
            get
            {
                return String.Format("{0}\\log.txt", (SharedFunctions.GetAppPath()));
            }
        }

        private static void CreateLogFile()
        {
            if (!File.Exists(LogFile))
            {
                try
                {
                    FileStream fsLog = File.Create(LogFile);
                    fsLog.Close();
                }
                catch (Exception ex)
                {
                    throw new Exception(String.Format("CreateLogFile failed. Error creating log file. {0}", ex.Message));
                }
            }
        }


        /// <summary>
        /// Adds the passed message to the log.
        /// </summary>
        /// <param name="message"></param>
        [System.Runtime.InteropServices.ComVisible(true)]
        public static void AddError(String message)
        {
            Add(message);
            if (Config.Mode == eMode.Debug)
            {
                Debugger.Break();
            }
        }

        /// <summary>
        /// Adds the passed message to the console or log file depending on the config.
        /// </summary>
        [System.Runtime.InteropServices.ComVisible(true)]
        public static void Add(String message)
        {
            if (Config.Mode != eMode.Silent)
            {
                Console.WriteLine(message);
            }
            else
            {
                String logEntry = String.Format("{0}:{1}\t{2}\r\n", DateTime.Now.ToShortDateString(), DateTime.Now.ToShortTimeString(), message);
                CreateLogFile();
                File.AppendAllText(LogFile, logEntry);
            }
        }


        /// <summary>
        /// Writes the passed message to the event log 
        /// </summary>
        /// <param name="eventId"></param>
        /// <param name="errorType"></param>
        /// <param name="errorMessage"></param>
        [System.Runtime.InteropServices.ComVisible(true)]
        public static void AddToEventLog(int eventId, EventLogEntryType errorType, string errorMessage)
        {
            AddToEventLog(MyApplication.ProductName, eventId, errorType, errorMessage);
        }


        /// <summary>
        /// Writes the passed message to the Event Log.
        /// </summary>
        /// <param name="application"></param>
        /// <param name="eventId"></param>
        /// <param name="errorType"></param>
        /// <param name="errorMessage"></param>
        [System.Runtime.InteropServices.ComVisible(true)]
        public static void AddToEventLog(string application, int eventId, EventLogEntryType errorType, string errorMessage)
        {
            EventLog log = new EventLog();

            string sSource = application;
            string sLog = "Application";

            if (!EventLog.SourceExists(sSource))
            {
                EventLog.CreateEventSource(sSource, sLog);
            }

            log.Log = sLog;
            log.Source = sSource;
            log.WriteEntry(errorMessage, errorType, eventId);
            log.Close();
        }
    }
}
