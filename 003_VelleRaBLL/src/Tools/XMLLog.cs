using System;
using System.Collections;
using System.Collections.Generic;
using System.Xml;
using VelleRa.DAL;
using System.IO;

namespace VelleRa.BLL.Tools
{
    /// <summary>
    /// A wrapper class used to read and write an XML log file
    /// </summary>
    /// <remarks>
    /// This class directly references the DBHelper class and reads its DBDATETIMEFORMAT
    /// </remarks>
    public static class XMLLog
    {
        #region Members
        private static string _fileName;
        private static XmlDocument _xmlDoc;
        #endregion

        #region Enumerations
        public enum LogLevel
        {
            Information = 0, Warning = 1, Error = 2, FatalError = 3
        }
        #endregion

        #region Structures
        public struct Entry
        {
            public DateTime Time;
            public string UserName;
            public LogLevel ErrorLevel;
            public string Message;
            public Entry(DateTime time, string userName, LogLevel errorLevel, string message)
            {
                this.Time = time;
                this.UserName = userName;
                this.ErrorLevel = errorLevel;
                this.Message = message;
            }
        }
        #endregion

        #region Public
        /// <summary>
        /// Inits the Log. Must always be called before calling any other method.
        /// </summary>
        /// <param name="logFileName">Name of the log file</param>
        public static void Init(string logFileName)
        {
            _fileName = logFileName;
            _xmlDoc = new XmlDocument();
            // No resolver, so DTDs and external entities in the log file are not fetched.
            _xmlDoc.XmlResolver = null;
            bool notLoaded = false;
            // try to locate the log file, catch exceptions
            try
            {
                _xmlDoc.Load(_fileName);
            }
            catch (XmlException)
            {
                // An unreadable or malformed log file is replaced by an empty skeleton; its old
                // content is lost on the next Save.
                notLoaded = true;
            }
            catch (FileNotFoundException)
            {
                // can happen in a test scenario where the file is created later on
                notLoaded = true;
            }
            // now, if it was loaded, verify at least that the doc has an Entries node, otherwise
            // recreate a doc skeleton
            if (!notLoaded)
            {
                // try to get the "Entries" element, if missing recreate the doc
                XmlNodeList nodesList = _xmlDoc.GetElementsByTagName("Entries");
                // A well-formed file lacking "Entries" is also rebuilt, because Log and CleanUpLog
                // take the first "Entries" node and would fail without one.
                if (nodesList == null || nodesList.Count == 0)
                {
                    notLoaded = true;
                }
            }
            // now create a new log file
            if (notLoaded)
            {
                // Clears whatever was partly loaded so the document has exactly one Log/Entries
                // root.
                _xmlDoc.RemoveAll();
                XmlElement root = _xmlDoc.CreateElement("Log");
                _xmlDoc.AppendChild(root);
                XmlElement entriesElement = _xmlDoc.CreateElement("Entries");
                root.AppendChild(entriesElement);
            }
        }
        /// <summary>
        /// Logs a new entry
        /// </summary>
        /// <param name="message">Description of the event / error</param>
        /// <param name="errorLevel">Information, warning, or error or fatal error</param>
        /// <remarks>
        /// Message should be sufficient to help technical support understand the problem
        /// and is usually much more complete than the message displayed to the user
        /// </remarks>
        public static void Log(DateTime time, LogLevel errorLevel, string message)
        {
            if (_xmlDoc == null)
            {
                // Init must have run first; _xmlDoc stays null until then.
                throw new InvalidOperationException("The log must be first initialized with Init().");
            }
            // locate the "Entries" node
            XmlNodeList nodesList = _xmlDoc.GetElementsByTagName("Entries");
            XmlNode entries = nodesList[0];
            // create a log entry with its properties and append to the "Entries" node
            XmlElement entry = _xmlDoc.CreateElement("Entry");
            entry.Attributes.Append(_xmlDoc.CreateAttribute("Date"));
            // Fixed day-first pattern; GetEntries and CleanUpLog parse with the same pattern and
            // provider, so all three must change together.
            entry.Attributes["Date"].Value = time.ToString("dd-MM-yyyy HH:mm:ss", DBHelper.DBDATETIMEFORMAT); 
            entry.Attributes.Append(_xmlDoc.CreateAttribute("UserName"));
            // Works before any user is signed in by logging "n/a".
            entry.Attributes["UserName"].Value = Global.CurrentUser != null ? Global.CurrentUser.UserName : "n/a";
            entry.Attributes.Append(_xmlDoc.CreateAttribute("ErrorLevel"));
            // Stored as the numeric enum value, for example Error becomes "2"; Enum.Parse in
            // GetEntries accepts that digit string.
            entry.Attributes["ErrorLevel"].Value = ((int)errorLevel).ToString();
            entry.InnerText = message;
            entries.AppendChild(entry);
            // save
            _xmlDoc.Save(_fileName);
        }
        /// <summary>
        /// Returns a list of log entries
        /// </summary>
        /// <returns>List of Log entries</returns>
        public static List<Entry> GetEntries()
        {
            if (_xmlDoc == null)
            {
                throw new InvalidOperationException("The log must be first initialized with Init().");
            }
            List<Entry> result = new List<Entry>();
            // list all log entries, retrieve, and return
            XmlNodeList nodesList = _xmlDoc.GetElementsByTagName("Entry");
            // Matches "Entry" elements anywhere in the document.
            foreach (XmlElement entry in nodesList)
            {
                try
                {
                    result.Add(new Entry(
                        DateTime.ParseExact(entry.Attributes["Date"].Value, "dd-MM-yyyy HH:mm:ss", DBHelper.DBDATETIMEFORMAT),
                        entry.Attributes["UserName"].Value, 
                        (LogLevel)Enum.Parse(typeof(LogLevel), entry.Attributes["ErrorLevel"].Value, true),
                        entry.InnerXml));
                }
                catch (Exception)
                {
                    // invalid entry
                }
            }
            return result;
        }
        /// <summary>
        /// Removes old entries and keeps recent ones
        /// </summary>
        /// <param name="nWeeksToKeep">Remove all entries older than nWeeksToKeep weeks</param>
        public static void CleanUpLog(int nWeeksToKeep)
        {
            if (_xmlDoc == null)
            {
                throw new InvalidOperationException("The log must be first initialized with Init().");
            }
            // locate the "Entries" node
            XmlNodeList nodesList = _xmlDoc.GetElementsByTagName("Entries");
            XmlNode entries = nodesList[0];
            // collect old entries
            ArrayList oldNodes = new ArrayList();
            DateTime entryTime;
            // Nodes are collected first and removed after the loop, because removing a child while
            // enumerating ChildNodes would skip nodes.
            foreach (XmlNode entry in entries.ChildNodes)
            {
                try
                {
                    entryTime = DateTime.ParseExact(entry.Attributes["Date"].Value, 
                        "dd-MM-yyyy HH:mm:ss", DBHelper.DBDATETIMEFORMAT);
                }
                catch (Exception)
                {
                    // old log format
                    try
                    {
                        // Fallback for dates not in the fixed pattern, parsed with the current
                        // culture.
                        entryTime = DateTime.Parse(entry.Attributes["Date"].Value);
                    }
                    catch (Exception)
                    {
                        // corrupted date, don't delete this entry but continue
                        continue;
                    }
                }
                // if old, mark the node for removal
                if (DateTime.Now.Subtract(entryTime).TotalDays > nWeeksToKeep * 7)
                {
                    oldNodes.Add(entry);
                }
            }
            // remove all old nodes
            foreach (XmlNode oldEntry in oldNodes)
            {
                entries.RemoveChild(oldEntry);
            }
            // save
            _xmlDoc.Save(_fileName);
        }
        #endregion
    }
}
