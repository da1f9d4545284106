using System;
using System.Collections.Generic;
using System.Globalization;
using System.Text;
using System.Xml;
using VelleRa.BLL;

namespace VelleRa.BLL.Core
{
    /// <summary>
    /// Survey-level options
    /// </summary>
    public class SurveyOptions
    {
        #region Constants
        /// <summary>
        /// Defaults are stored as strings because every option lives in a string dictionary;
        /// getters parse them back with bool.Parse, which accepts the "True"/"False" that
        /// bool.ToString produces.
        /// </summary>
        private static readonly string _USEAUTOIDCLUSTER_DEFAULT = false.ToString();
        private static readonly string _USEAUTOIDTEAM_DEFAULT = false.ToString();
        private static readonly string _USEAUTOIDRECORD_DEFAULT = true.ToString();
        private static readonly string _USEAUTOIDHOUSEHOLD_DEFAULT = true.ToString();
        /// <summary>
        /// Seven lower limits give six closed age intervals plus an open last group from 60 upward.
        /// </summary>
        private static readonly string _AGEGROUPS_DEFAULT =
            IntArrayToString(new int[] { 0, 6, 12, 24, 36, 48, 60 });
        /// <summary>
        /// Built from the AnthroComputation arrays at type initialisation, so this default does not
        /// follow NSCurrentStandards; only ResetZBoundsToDefault picks the NCHS arrays.
        /// </summary>
        private static readonly string _MINZSCOREBOUNDS_DEFAULT =
            DecimalArrayToString(AnthroComputation.MINZSCOREBOUNDS);
        private static readonly string _MAXZSCOREBOUNDS_DEFAULT =
            DecimalArrayToString(AnthroComputation.MAXZSCOREBOUNDS);

        private const string _OPTIONS_TAG = "Opt";
        private const string _OPTION_TAG = "O";
        private const string _ID_ATTR = "ID";

        private const string _USEAUTOIDCLUSTER_ID = "AutoIDCluster";
        private const string _USEAUTOIDTEAM_ID = "AutoIDTeam";
        private const string _USEAUTOIDRECORD_ID = "AutoIDRecord";
        private const string _USEAUTOIDHOUSEHOLD_ID = "AutoIDHousehold";
        private const string _ADDRESSREFDATA = "AddressRefData";
        /// <summary>
        /// Kept as a string so GetOption can store it unchanged; the getter parses it back to -1.
        /// </summary>
        private const string _ADDRESSREFDATA_DEFAULT = "-1";
        private const string _ADDRESSLISTS = "AddressLists";
        private const string _ADDRESSLISTS_DEFAULT = "-1";
        private const string _AGEGROUPS_ID = "AgeGroups";
        private const string _MINZSCOREBOUNDS_ID = "MinZBounds";
        private const string _MAXZSCOREBOUNDS_ID = "MaxZBounds";
        /// <summary>
        /// Joins array elements in one option value, so "0|6|12" becomes {0, 6, 12}; a value
        /// holding this character splits into extra tokens.
        /// </summary>
        private const char _VALUESEPARATOR = '|';
        #endregion

        #region Members
        /// <summary>
        /// Maps option ID to its raw stored text; a missing key means "use the default", and
        /// reading a property inserts that default.
        /// </summary>
        private Dictionary<string, string> _options;
        #endregion

        #region Constructors
        /// <summary>
        /// Constructor for default init
        /// </summary>
        public SurveyOptions()
        {
            _options = new Dictionary<string, string>();
        }
        /// <summary>
        /// Constructor to load the XML
        /// </summary>
        /// <param name="xml"></param>
        public SurveyOptions(string xml)
        {
            _options = new Dictionary<string, string>();
            // looks like:<Opt><O ID="AutoIDCluster">0</O></Opt>
            XmlDocument xmlDoc = new XmlDocument();
            // With no resolver, external entities and DTDs in the stored XML are not fetched while
            // loading.
            xmlDoc.XmlResolver = null;
            try
            {
                xmlDoc.LoadXml(xml);
                // Matches every element named "O" anywhere in the document, not only direct
                // children of the root.
                foreach (XmlNode xmlNode in xmlDoc.GetElementsByTagName(_OPTION_TAG))
                {
                    // Add throws on a repeated ID, and a missing ID attribute makes
                    // Attributes[...] null; both surface as the XmlException below. InnerXml keeps
                    // any markup inside the element as raw text.
                    _options.Add(xmlNode.Attributes[_ID_ATTR].Value, xmlNode.InnerXml);
                }
            }
            catch (Exception exc)
            {
                // Every load failure, parse error or duplicate key, is reported as XmlException
                // with the original exception kept as inner.
                throw new XmlException("The provided XML is invalid: " + exc.Message, exc);
            }
        }
        #endregion

        #region Properties
        /// <summary>
        /// Defines the way new cluster IDs are generated
        /// </summary>
        public bool UseAutoIDCluster
        {
            // bool.Parse throws FormatException if the stored text is not a boolean word, for
            // example "0".
            get { return bool.Parse(GetOption(_USEAUTOIDCLUSTER_ID, _USEAUTOIDCLUSTER_DEFAULT)); }
            set { _options[_USEAUTOIDCLUSTER_ID] = value.ToString(); }
        }
        /// <summary>
        /// Defines the way new team IDs are generated
        /// </summary>
        public bool UseAutoIDTeam
        {
            get { return bool.Parse(GetOption(_USEAUTOIDTEAM_ID, _USEAUTOIDTEAM_DEFAULT)); }
            set { _options[_USEAUTOIDTEAM_ID] = value.ToString(); }
        }
        /// <summary>
        /// Defines the way new record IDs are generated
        /// </summary>
        public bool UseAutoIDRecord
        {
            get { return bool.Parse(GetOption(_USEAUTOIDRECORD_ID, _USEAUTOIDRECORD_DEFAULT)); }
            set { _options[_USEAUTOIDRECORD_ID] = value.ToString(); }
        }
        /// <summary>
        /// Defines the way new household IDs are generated
        /// </summary>
        public bool UseAutoIDHousehold
        {
            get { return bool.Parse(GetOption(_USEAUTOIDHOUSEHOLD_ID, _USEAUTOIDHOUSEHOLD_DEFAULT)); }
            set { _options[_USEAUTOIDHOUSEHOLD_ID] = value.ToString(); }
        }
        /// <summary>
        /// Address lists format and reference
        /// </summary>
        public int AddressLists
        {
            get
            {
                int value = 0;
                // A stored value that is not an integer falls back to the default constant instead
                // of throwing.
                if (int.TryParse(GetOption(_ADDRESSLISTS, _ADDRESSLISTS_DEFAULT), out value))
                    return value;
                if (int.TryParse(_ADDRESSLISTS_DEFAULT, out value))
                    return value;
                // Only reached if the default constant itself stops parsing as an integer.
                return 0; // nothing else found so send the most basic value back
            }
            set { _options[_ADDRESSLISTS] = value.ToString(); }
        }
        /// <summary>
        /// Address reference DB
        /// </summary>
        public int AddressRefData
        {
            get
            {
                int value=0;
                if (int.TryParse(GetOption(_ADDRESSREFDATA,_ADDRESSREFDATA_DEFAULT), out value))
                    return value;
                if (int.TryParse(_ADDRESSREFDATA_DEFAULT, out value))
                    return value;
                return 0; // nothing else found so send the most basic value back
            }
            set { _options[_ADDRESSREFDATA] = value.ToString(); }
        }
        /// <summary>
        /// List of lowest limits of the age groups defined for the survey. The max age group is not
        /// defined, it is always "everything greater than the specified list". Example:
        /// age groups = [0,6,12,24], means the intervals: [0,6[, [6,12[, [12,24[, [24,+oo[
        /// If you need to reset the age groups to default, simply set this value to null
        /// </summary>
        public int[] AgeGroups
        {
            // Returns null when any stored token is not an integer, rather than throwing.
            get { return StringToIntArray(GetOption(_AGEGROUPS_ID, _AGEGROUPS_DEFAULT)); }
            set 
            {
                // Removing the key makes the next read insert and return the default groups.
                if (value == null)
                    _options.Remove(_AGEGROUPS_ID);
                else
                    _options[_AGEGROUPS_ID] = IntArrayToString(value);
            }
        }
        /// <summary>
        /// The array of Z minimum bounds used for vertical alerts
        /// </summary>
        public decimal[] MinZScoreBounds
        {
            get { return StringToDecimalArray(GetOption(_MINZSCOREBOUNDS_ID, _MINZSCOREBOUNDS_DEFAULT)); }
            // A null array makes DecimalArrayToString throw NullReferenceException; unlike
            // AgeGroups, null does not reset to default.
            set { _options[_MINZSCOREBOUNDS_ID] = DecimalArrayToString(value); }
        }
        /// <summary>
        /// The array of Z maximum bounds used for vertical alerts
        /// </summary>
        public decimal[] MaxZScoreBounds
        {
            get { return StringToDecimalArray(GetOption(_MAXZSCOREBOUNDS_ID, _MAXZSCOREBOUNDS_DEFAULT)); }
            set { _options[_MAXZSCOREBOUNDS_ID] = DecimalArrayToString(value); }
        }
        #endregion

        #region Helpers
        /// <summary>
        /// Returns the survey options as an XML string for storage in the DB
        /// </summary>
        /// <returns></returns>
        public string GetXML()
        {
            XmlDocument xmlDoc = new XmlDocument();
            // create the root and add it to the doc
            XmlElement xmlRoot = xmlDoc.CreateElement(_OPTIONS_TAG);
            xmlDoc.AppendChild(xmlRoot);
            // add the options, one per child tag
            XmlElement xmlOption;
            // Element order follows dictionary enumeration, so option order in the XML is not
            // guaranteed.
            foreach (string optId in _options.Keys)
            {
                xmlOption = xmlDoc.CreateElement(_OPTION_TAG);
                xmlOption.Attributes.Append(xmlDoc.CreateAttribute(_ID_ATTR));
                xmlOption.Attributes[_ID_ATTR].Value = optId;
                // Assigned as InnerXml, so a value containing '<' or '&' is parsed as markup and
                // can throw XmlException.
                xmlOption.InnerXml = _options[optId];
                xmlRoot.AppendChild(xmlOption);
            }
            return xmlDoc.InnerXml;
        }
        /// <summary>
        /// Resets all survey options to their default values
        /// </summary>
        public void ResetToDefault()
        {
            // Clearing the dictionary brings every option back to its default on next read; the Z
            // bounds are then set explicitly because their static default ignores the current
            // standard.
            _options = new Dictionary<string, string>();
            ResetZBoundsToDefault();
        }
        /// <summary>
        /// Resets the Z bounds array to their algorithm defaults
        /// </summary>
        public void ResetZBoundsToDefault()
        {
            if (AnthroComputation.NSCurrentStandards == AnthroMode.NCHS)
            {
                this.MinZScoreBounds = AnthroComputation.MINZSCOREBOUNDS_NCHS;
                this.MaxZScoreBounds = AnthroComputation.MAXZSCOREBOUNDS_NCHS;
            }
            else
            {
                this.MinZScoreBounds = AnthroComputation.MINZSCOREBOUNDS;
                this.MaxZScoreBounds = AnthroComputation.MAXZSCOREBOUNDS;
            }
        }
        #endregion

        #region Private
        /// <summary>
        /// Returns the value of the specified option, or the specified default if not found.
        /// When the option is not found, it is created in the options hash table
        /// </summary>
        /// <param name="id"></param>
        /// <param name="defaultValue"></param>
        /// <returns></returns>
        private string GetOption(string id, string defaultValue)
        {
            // Reading an option records its default, so even a read-only object gets all read
            // defaults written by GetXML.
            if (!_options.ContainsKey(id)) 
                _options.Add(id, defaultValue);
            return _options[id];
        }
        /// <summary>
        /// Transalates an int array to a string for storage in the options hash table
        /// </summary>
        /// <param name="values"></param>
        /// <returns>String as values separated by VALUESEPARATOR</returns>
        private static string IntArrayToString(int[] values)
        {
            StringBuilder arrayBuilder = new StringBuilder();
            // No separator after the last element; an empty array yields an empty string.
            for (int buildInd = 0; buildInd < values.Length; buildInd++)
            {
                arrayBuilder.Append(values[buildInd]);
                if (buildInd != values.Length - 1)
                    arrayBuilder.Append(_VALUESEPARATOR);
            }
            return arrayBuilder.ToString();
        }
        /// <summary>
        /// Converts a string stored in the options collection to an int array
        /// </summary>
        /// <param name="value"></param>
        /// <returns></returns>
        private static int[] StringToIntArray(string value)
        {
            int[] result;
            List<int> intList = new List<int>();
            try
            {
                // An empty string splits into one empty token, which int.Parse rejects, so an
                // empty list reads back as null, not as an empty array.
                foreach (string token in value.Split(_VALUESEPARATOR))
                {
                    intList.Add(int.Parse(token));
                }
                result = intList.ToArray();
            }
            catch (Exception)
            {
                result = null;
            }
            return result;
        }
        /// <summary>
        /// Transalates a decimal array to a string for storage in the options hash table
        /// </summary>
        /// <param name="values"></param>
        /// <returns>String as values separated by VALUESEPARATOR</returns>
        private static string DecimalArrayToString(decimal[] values)
        {
            StringBuilder arrayBuilder = new StringBuilder();
            for (int buildInd = 0; buildInd < values.Length; buildInd++)
            {
                // Written with the invariant culture so the stored text reads back the same
                // under any culture.
                arrayBuilder.Append(values[buildInd].ToString(CultureInfo.InvariantCulture));
                if (buildInd != values.Length - 1)
                    arrayBuilder.Append(_VALUESEPARATOR);
            }
            return arrayBuilder.ToString();
        }
        /// <summary>
        /// Converts a string stored in the options collection to an decimal array
        /// </summary>
        /// <param name="value"></param>
        /// <returns></returns>
        private static decimal[] StringToDecimalArray(string value)
        {
            decimal[] result;
            List<decimal> decimalList = new List<decimal>();
            try
            {
                foreach (string token in value.Split(_VALUESEPARATOR))
                {
                    decimalList.Add(decimal.Parse(token.Replace(',', '.'), NumberStyles.Float, CultureInfo.InvariantCulture));
                }
                result = decimalList.ToArray();
            }
            catch (Exception)
            {
                // Any bad token nulls the whole array; callers get null, not a partial list.
                result = null;
            }
            return result;
        }
        #endregion
    }
}
