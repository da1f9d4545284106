/*
 * Holds grouped extra values as a list of sections, each holding Text, Num and Date variables, and
 * converts them to and from XML. The string constructor reads every Cat element and its Txt, Num
 * and Date children. GetXML writes the same shape under a Data root, in the form the constructor
 * reads back, with empty text standing for a missing value. GetDataStructure flattens all
 * variables into uniquely keyed VariableDescriptor entries. GetVariableValueAsString resolves one
 * such descriptor back through FindSection and Section.FindVariable to a string.
 */
using System;
using System.Collections.Generic;
using System.Xml;
using VelleRa.DAL;

namespace VelleRa.BLL.Core.Data
{
    public class AdditionalData : ICloneable
    {
        private const string _DATA_TAG = "Data";
        private const string _CAT_TAG = "Cat";

        private const string _TXT_TAG = "Txt";
        private const string _NUM_TAG = "Num";
        private const string _DATE_TAG = "Date";

        private const string _ID_ATTR = "ID";
        private const string _DESCR_ATTR = "Descr";

        private const string _MIN_ATTR = "Min";
        private const string _MAX_ATTR = "Max";

        /// <summary>
        /// Exposed as is through Sections, so callers add and remove sections on this list in
        /// place.
        /// </summary>
        private List<Section> _sections;

        public AdditionalData()
        {
            _sections = new List<Section>();
        }
        /// <summary>
        /// Any failure ends the parse as an XmlException that wraps the original exception. This
        /// includes a missing ID, Descr, Min or Max attribute, because reading Value on a null
        /// attribute throws.
        /// </summary>
        public AdditionalData(string xml)
        {
            _sections = new List<Section>();
            XmlDocument dataXml = new XmlDocument();
            try
            {
                dataXml.LoadXml(xml);
                // GetElementsByTagName matches Cat elements at any depth, not only directly under
                // the root; sections are added in document order.
                foreach (XmlNode sectionNode in dataXml.GetElementsByTagName(_CAT_TAG))
                {
                    Section section = new Section(sectionNode.Attributes[_ID_ATTR].Value, sectionNode.Attributes[_DESCR_ATTR].Value);
                    _sections.Add(section);

                    // ChildNodes also yields text and comment nodes; their names match no case, so
                    // variable stays null and they are skipped, as are elements with other names.
                    foreach (XmlNode varNode in sectionNode.ChildNodes)
                    {
                        Variable variable = null;
                        switch (varNode.Name)
                        {
                            case _TXT_TAG:
                                // Empty inner text is read as null, which matches GetXML writing a
                                // null Text value as empty text.
                                variable = new Text(
                                    varNode.Attributes[_ID_ATTR].Value, varNode.Attributes[_DESCR_ATTR].Value,
                                    varNode.InnerText.Length == 0 ? null : varNode.InnerText);
                                break;
                            case _NUM_TAG:
                                // Empty or unparsable content, Min or Max becomes null through
                                // ParseNullableDecimal, but the Min and Max attributes themselves
                                // must be present, even if empty.
                                variable = new Num(
                                    varNode.Attributes[_ID_ATTR].Value, varNode.Attributes[_DESCR_ATTR].Value,
                                    ParseNullableDecimal(varNode.InnerXml),
                                    ParseNullableDecimal(varNode.Attributes[_MIN_ATTR].Value),
                                    ParseNullableDecimal(varNode.Attributes[_MAX_ATTR].Value));
                                break;
                            case _DATE_TAG:
                                // Content not in the exact dd-MM-yyyy HH:mm:ss pattern, empty
                                // included, becomes null.
                                variable = new Date(
                                    varNode.Attributes[_ID_ATTR].Value, varNode.Attributes[_DESCR_ATTR].Value,
                                    ParseNullableDate(varNode.InnerXml));
                                break;
                        }
                        if (variable != null)
                        {
                            section.Variables.Add(variable);
                        }
                    }
                }
            }
            catch (Exception e)
            {
                throw new XmlException("The provided XML is invalid: " + e.Message, e);
            }
        }

        #region Public Properties

        public List<Section> Sections
        {
            get { return _sections; }
        }

        #endregion

        #region Public Methods

        /// <summary>
        /// Deep copy: every section and variable is rebuilt from its fields, so edits to the copy
        /// do not reach the original. A variable that is not a Text, Num or Date is left out of the
        /// copy.
        /// </summary>
        public object Clone()
        {
            AdditionalData data = new AdditionalData();
            foreach (Section s in _sections)
            {
                Section newSection = new Section(s.ID, s.Description);
                data.Sections.Add(newSection);

                foreach (Variable v in s.Variables)
                {
                    Variable newVariable = null;
                    if (v is Text)
                    {
                        newVariable = new Text(((Text)v).ID, ((Text)v).Description, ((Text)v).Value);
                    }
                    else if (v is Num)
                    {
                        newVariable = new Num(((Num)v).ID, ((Num)v).Description, ((Num)v).Value, ((Num)v).Min, ((Num)v).Max);
                    }
                    else if (v is Date)
                    {
                        newVariable = new Date(((Date)v).ID, ((Date)v).Description, ((Date)v).Value);
                    }
                    if (newVariable != null)
                    {
                        newSection.Variables.Add(newVariable);
                    }
                }
            }
            return data;
        }

        /// <summary>
        /// Builds a fresh document on each call. Null values become empty text or empty Min/Max
        /// attributes, which the XML constructor reads back as null. The result is the document's
        /// InnerXml, with no XML declaration.
        /// </summary>
        public string GetXML()
        {
            XmlDocument dataXml = new XmlDocument();
            XmlElement dataNode = dataXml.CreateElement(_DATA_TAG);
            dataXml.AppendChild(dataNode);

            foreach (Section section in _sections)
            {
                XmlElement sectionNode = dataXml.CreateElement(_CAT_TAG);
                sectionNode.Attributes.Append(dataXml.CreateAttribute(_ID_ATTR));
                sectionNode.Attributes.Append(dataXml.CreateAttribute(_DESCR_ATTR));
                sectionNode.Attributes[_ID_ATTR].Value = section.ID;
                sectionNode.Attributes[_DESCR_ATTR].Value = section.Description;
                dataNode.AppendChild(sectionNode);

                foreach (Variable variable in section.Variables)
                {
                    XmlElement varNode = null;
                    if (variable is Text)
                    {
                        varNode = dataXml.CreateElement(_TXT_TAG);
                        varNode.InnerText = ((Text)variable).Value != null ? ((Text)variable).Value : string.Empty;
                    }
                    else if (variable is Num)
                    {
                        varNode = dataXml.CreateElement(_NUM_TAG);
                        varNode.Attributes.Append(dataXml.CreateAttribute(_MIN_ATTR));
                        varNode.Attributes.Append(dataXml.CreateAttribute(_MAX_ATTR));
                        // Decimals are written with ToString() in the current culture, the same
                        // culture decimal.Parse uses when reading them back.
                        varNode.Attributes[_MIN_ATTR].Value = ((Num)variable).Min.HasValue ? ((Num)variable).Min.Value.ToString() : string.Empty;
                        varNode.Attributes[_MAX_ATTR].Value = ((Num)variable).Max.HasValue ? ((Num)variable).Max.Value.ToString() : string.Empty;
                        varNode.InnerXml = ((Num)variable).Value.HasValue ? ((Num)variable).Value.Value.ToString() : string.Empty;
                    }
                    else if (variable is Date)
                    {
                        varNode = dataXml.CreateElement(_DATE_TAG);
                        // Uses the same pattern and provider as ParseNullableDate so the value
                        // reads back; fractions of a second are not kept.
                        varNode.InnerXml = ((Date)variable).Value.HasValue ?
                            ((Date)variable).Value.Value.ToString("dd-MM-yyyy HH:mm:ss", DBHelper.DBDATETIMEFORMAT) :
                            string.Empty;
                    }
                    // A variable of any other type produces no element; every element that is
                    // written gets ID and Descr here.
                    if (varNode != null)
                    {
                        varNode.Attributes.Append(dataXml.CreateAttribute(_ID_ATTR));
                        varNode.Attributes.Append(dataXml.CreateAttribute(_DESCR_ATTR));
                        varNode.Attributes[_ID_ATTR].Value = variable.ID;
                        varNode.Attributes[_DESCR_ATTR].Value = variable.Description;
                        sectionNode.AppendChild(varNode);
                    }
                }
            }
            return dataXml.InnerXml;
        }

        /// <summary>
        /// Returns the first section whose ID compares equal under culture-sensitive
        /// string.CompareTo, or null when none does.
        /// </summary>
        public Section FindSection(string sectionID)
        {
            return Sections.Find(
                delegate(Section s)
                {
                    return s.ID.CompareTo(sectionID) == 0;
                }
            );
        }

        /// <summary>
        /// Gives every variable across all sections a distinct key. It starts from the variable's
        /// ID and appends a counter from 2 upward while the key is taken or listed in
        /// forbiddenKeys, which may be null. Example: two variables with ID Age and forbiddenKeys
        /// holding "Age 2". The first gets Age. For the second, Age is taken and "Age 2" is
        /// forbidden, so it gets "Age 3".
        /// </summary>
        public Dictionary<string, VariableDescriptor> GetDataStructure(List<string> forbiddenKeys)
        {
            Dictionary<string, VariableDescriptor> dataStructure = new Dictionary<string, VariableDescriptor>();
            foreach (Section section in _sections)
            {
                foreach (Variable variable in section.Variables)
                {
                    string key = variable.ID;
                    int newKeyIdx = 2;
                    while (dataStructure.ContainsKey(key) || ((forbiddenKeys != null) && forbiddenKeys.Contains(key)))
                    {
                        key = string.Format("{0} {1}", variable.ID, newKeyIdx);
                        newKeyIdx++;
                    }
                    // The descriptor stores only the section and variable IDs, so resolving it
                    // later finds the first section and variable carrying those IDs.
                    dataStructure.Add(key, new VariableDescriptor(section.ID, variable.ID));
                }
            }
            return dataStructure;
        }

        /// <summary>
        /// Returns null when the section or variable is not found, and also for a Text with a null
        /// value. A Num or Date without a value gives an empty string instead. Dates use the same
        /// pattern as GetXML.
        /// </summary>
        public string GetVariableValueAsString(VariableDescriptor varDescriptor)
        {
            Section varSection = FindSection(varDescriptor.SectionID);
            Variable var = null;
            if (varSection != null)
            {
                var = varSection.FindVariable(varDescriptor.VariableID);
                if (var != null)
                {
                    if (var is Text)
                    {
                        return ((Text)var).Value;
                    }
                    else if (var is Num)
                    {
                        return ((Num)var).Value.HasValue ? ((Num)var).Value.Value.ToString() : string.Empty;
                    }
                    else if (var is Date)
                    {
                        return ((Date)var).Value.HasValue ?
                            ((Date)var).Value.Value.ToString("dd-MM-yyyy HH:mm:ss", DBHelper.DBDATETIMEFORMAT) :
                            string.Empty;
                    }
                }
            }
            return null;
        }
        #endregion

        #region Private methods

        /// <summary>
        /// Any parse failure (null, empty, non-numeric, out of range) yields null instead of
        /// throwing; parsing follows the current culture.
        /// </summary>
        private static decimal? ParseNullableDecimal(string s)
        {
            try
            {
                return decimal.Parse(s);
            }
            catch
            {
                return null;
            }
        }

        /// <summary>
        /// Accepts only the exact dd-MM-yyyy HH:mm:ss pattern, with DBHelper.DBDATETIMEFORMAT as
        /// format provider; any failure, null included, gives null.
        /// </summary>
        private static DateTime? ParseNullableDate(string s)
        {
            try
            {
                return DateTime.ParseExact(s, "dd-MM-yyyy HH:mm:ss", DBHelper.DBDATETIMEFORMAT);
            }
            catch
            {
                return null;
            }
        }
        #endregion
    }
    
    /// <summary>
    /// Identifies a variable by section ID and variable ID; GetDataStructure maps its keys to
    /// these, and GetVariableValueAsString resolves them.
    /// </summary>
    public struct VariableDescriptor
    {
        public readonly string SectionID;
        public readonly string VariableID;
        public VariableDescriptor(string sectionID, string variableID)
        {
            this.SectionID = sectionID;
            this.VariableID = variableID;
        }
    }

    /// <summary>
    /// Named group of variables; Variables is the live list that the XML constructor and Clone add
    /// to directly.
    /// </summary>
    public class Section
    {
        private string _id;
        private string _description;
        private List<Variable> _variables;

        public Section(string id, string description)
        {
            _id = id;
            _description = description;
            _variables = new List<Variable>();
        }

        #region Public Properties

        public string ID
        {
            get { return _id; }
            set { _id = value; }
        }

        public string Description
        {
            get { return _description; }
            set { _description = value; }
        }

        public List<Variable> Variables
        {
            get { return _variables; }
        }
        #endregion

        #region Public Methods
        /// <summary>
        /// Same lookup rule as FindSection: the first variable whose ID compares equal, or null.
        /// </summary>
        public Variable FindVariable(string variableID)
        {
            return Variables.Find(
                delegate(Variable v)
                {
                    return v.ID.CompareTo(variableID) == 0;
                }
            );
        }
        #endregion
    }

    /// <summary>
    /// Shared ID and Description for Text, Num and Date; the type checks in AdditionalData decide
    /// how each subtype is read, written and shown.
    /// </summary>
    public abstract class Variable
    {
        private string _id;
        private string _description;

        protected Variable(string id, string description)
        {
            _id = id;
            _description = description;
        }

        #region Public Properties

        public string ID
        {
            get { return _id; }
            set { _id = value; }
        }

        public string Description
        {
            get { return _description; }
            set { _description = value; }
        }
        #endregion
    }

    public class Text : Variable
    {
        private string _value;

        public Text(string id, string description, string value) : base(id, description)
        {
            _value = value;
        }

        #region Public Properties

        public string Value
        {
            get { return _value; }
            set { _value = value; }
        }

        #endregion
    }

    /// <summary>
    /// Min and Max are kept alongside Value but not checked against it here; each of the three may
    /// be null.
    /// </summary>
    public class Num : Variable
    {
        private decimal? _value;
        private decimal? _min, _max;
        public Num(string id, string description, decimal? value, decimal? min, decimal? max)
            : base(id, description)
        {
            _value = value;
            _min = min;
            _max = max;
        }

        #region Public Properties

        public decimal? Value
        {
            get { return _value; }
            set { _value = value; }
        }
        public decimal? Min
        {
            get { return _min; }
            set { _min = value; }
        }
        public decimal? Max
        {
            get { return _max; }
            set { _max = value; }
        }

        #endregion
    }

    public class Date : Variable
    {
        private DateTime? _value;

        public Date(string id, string description, DateTime? value)
            : base(id, description)
        {
            _value = value;
        }

        #region Public Properties

        public DateTime? Value
        {
            get { return _value; }
            set { _value = value; }
        }

        #endregion
    }
}
