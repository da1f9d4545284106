using System;
using System.Collections;
using System.Data;
using System.IO;
using System.Text;
using System.Xml;
using VelleRa.BLL.Core;
using VelleRa.BLL.Core.Data;
using VelleRa.DAL;

namespace VelleRa.BLL.Tools
{
    /// <summary>
    /// A static class providing tools to import & export data in 
    /// different formats.
    /// </summary>
    public static class ImportExport
    {
        /// <summary>
        /// Describes the required type of a given field.
        /// </summary>
        public enum FieldType
        {
            Boolean,
            Date,
            DateSpecial,
            Float,
            Gender,
            MeasureType,
            MMStateSpecial,
            Text,
            UnsignedFloat,
            UnsignedInteger,
            VariableTypeSpecial
        }

        /// <summary>
        /// Try to parse a field's value and inform whether or not this operation 
        /// was successful, throwing an exception in case of an error or not 
        /// depending on <c>throwExOnError</c>.
        /// </summary>
        /// <param name="result">Where the result shall be stored. Only valid if return true.</param>
        /// <param name="type">The type of the result to retrieve.</param>
        /// <param name="textValue">The field's text value to be parsed.</param>
        /// <param name="isNullable">True if the value may be empty.</param>
        /// <param name="param1">
        /// If the type is <c>Date</c>: the lower limit of the value (or <c>null</c>).<br />
        /// If the type <c>Float</c> or <c>UnsignedFloat</c>: the lower limit (or null).<br />
        /// If the type is <c>Text</c>: the maximum size of the value (or <c>null</c>).<br />
        /// If the type is <c>UnsignedInteger</c>: the lower limit (or null).<br />
        /// Otherwise, null.
        /// </param>
        /// <param name="param2">
        /// If the type is <c>Date</c>: the upper limit of the value (or <c>null</c>).<br />
        /// If the type <c>Float</c> or <c>UnsignedFloat</c>: the upper limit (or null).<br />
        /// If the type is <c>UnsignedInteger</c>: the upper limit (or null).<br />
        /// Otherwise, null.
        /// </param>
        /// <param name="floatMaxPrecision">If the type is <c>Float</c> or <c>UnsignedFloat</c>, the maximum precision (or -1).</param>
        /// <param name="throwExOnError">
        /// If true, throw an exception, else return false.<br />
        /// Cases of exception : the parameter is not parsable as an <c>string</c>, a 
        /// <c>int</c>, a <c>float</c>, a <c>decimal</c> or a <c>bool</c>, or is not nullable 
        /// and is null, or is empty or is out of range ([param1: param2]) or has more than 
        /// <c>param1</c> characters (in the case of a string).
        /// </param>
        /// <returns>True if the parsing succeeded.</returns>
        public static bool ParseField(out object result, FieldType type, string textValue, bool isNullable, object param1, 
            object param2, int floatMaxPrecision, bool throwExOnError)
        {
            // if nullable and empty : return null
            if (isNullable && textValue.Length == 0)
            {
                result = null;
                return true;
            }

            // Every failing branch reaches the code below the switch: either through break, or
            // because a parse exception is swallowed by the empty catch.
            string textValueL;
            DateTime dateValue;
            double doubleValue;
            decimal floatValue;
            string genderValue;
            string measureTypeText;
            int intValue;
            decimal decimalValue;
            int uintValue;
            string variableTypeValue;
            try
            {
                switch (type)
                {
                    case FieldType.Boolean:
                        textValueL = textValue.ToLower();
                        if (textValueL.CompareTo("1") == 0
                                || textValueL.CompareTo("y") == 0
                                || textValueL.CompareTo("true") == 0
                                || textValueL.CompareTo("yes") == 0)
                        {
                            result = true;
                            return true;
                        }
                        else if (textValueL.CompareTo("0") == 0
                                || textValueL.CompareTo("n") == 0
                                || textValueL.CompareTo("false") == 0
                                || textValueL.CompareTo("no") == 0)
                        {
                            result = false;
                            return true;
                        }
                        break;
                    case FieldType.Date:
                        // get the date : the preferred way allows in first time 
                        // to specify seconds too (used for import/export but not in 
                        // XML to not create modification date problems)
                        try
                        {
                            // Formats are tried from strictest to loosest: the exact round-trip
                            // format used by WriteField, then the culture's Parse, then yyyyMMdd.
                            // For example, "20230105" becomes 5 January 2023 only through the last
                            // attempt.
                            dateValue = DateTime.ParseExact(textValue,
                                "dd-MM-yyyy HH:mm:ss", 
                                DBHelper.DBDATETIMEFORMAT);
                        }
                        catch (Exception)
                        {
                            try
                            {
                                dateValue = DateTime.Parse(textValue);
                            }
                            catch (Exception)
                            {
                                dateValue = new DateTime(int.Parse(textValue.Substring(0,4)), 
                                    int.Parse(textValue.Substring(4,2)), 
                                    int.Parse(textValue.Substring(6,2)));
                            }
                        }
                        // check range
                        if ((!(param1 is DateTime) || dateValue >= (DateTime)param1) 
                                && (!(param2 is DateTime) || dateValue <= (DateTime)param2))
                        {
                            result = dateValue;
                            return true;
                        }
                        break;
                    case FieldType.DateSpecial:
                        // The number is a serial day count from 30 December 1899, and fractions
                        // add time of day. For example, 1.5 gives 31 December 1899 at 12:00.
                        doubleValue = double.Parse(textValue);
                        result = new DateTime(1899, 12, 30).AddDays(doubleValue);
                        return true;
    
                    case FieldType.Float:
                        // get the initial float and put it on the necessary format
                        if (floatMaxPrecision >= 0)
                        {
                            floatValue = AnthroComputation.SymetricCrop(
                                decimal.Parse(textValue.Replace(',', '.'), 
                                    DBHelper.DBNUMBERFORMAT), 
                                floatMaxPrecision);
                        }
                        else
                        {
                            floatValue = decimal.Parse(textValue.Replace(',', '.'), 
                                DBHelper.DBNUMBERFORMAT);
                        }

                        // check range against specified limits
                        if ((!(param1 is decimal) || floatValue >= (decimal)param1) 
                                && (!(param2 is decimal) || floatValue <= (decimal)param2))
                        {
                            result = floatValue;
                            return true;
                        }
                        break;
                    case FieldType.Gender:
                        genderValue = textValue.ToLower();
                        if (genderValue.CompareTo("1") == 0
                                || genderValue.CompareTo("m") == 0
                                || genderValue.CompareTo("male") == 0
                                || genderValue.CompareTo("true") == 0)
                        {
                            // "2" maps to Girl when read, but WriteField writes Girl as "0", so
                            // "2" does not survive a round trip.
                            result = Gender.Boy;
                            return true;
                        }
                        else if (genderValue.CompareTo("0") == 0
                                || genderValue.CompareTo("2") == 0
                                || genderValue.CompareTo("f") == 0
                                || genderValue.CompareTo("female") == 0
                                || genderValue.CompareTo("false") == 0)
                        {
                            result = Gender.Girl;
                            return true;
                        }
                        break;
                    case FieldType.MeasureType:
                        // "l" and "1" mean true, "h" and "0" mean false; WriteField writes "1" and
                        // "0".
                        measureTypeText = textValue.ToLower();
                        if (measureTypeText.CompareTo("1") == 0
                                || measureTypeText.CompareTo("l") == 0
                                || measureTypeText.CompareTo("true") == 0)
                        {
                            result = true;
                            return true;
                        }
                        else if (measureTypeText.CompareTo("0") == 0
                                || measureTypeText.CompareTo("h") == 0
                                || measureTypeText.CompareTo("false") == 0)
                        {
                            result = false;
                            return true;
                        }
                        break;
                    case FieldType.MMStateSpecial:
                        // Empty text means -1 here even when isNullable is false. Accepted values
                        // run from -1 to 3, the same range as SetPhaseICodeToRecord.
                        if (textValue.Length == 0)
                            intValue = -1;
                        else
                            intValue = int.Parse(textValue);
            
                        if (-1 <= intValue && intValue <= 3)
                        {
                            result = intValue;
                            return true;
                        }
                        break;
                    case FieldType.Text:
                        // crop string if max length is specified
                        if (param1 is int && textValue.Length > (int)param1)
                        {
                            result = textValue.Substring(0, (int)param1);
                        }
                        else
                        {
                            result = textValue;
                        }
                        return true;
                    case FieldType.UnsignedFloat:
                        // get the initial float and put it on the necessary format
                        if (floatMaxPrecision >= 0)
                        {
                            decimalValue = AnthroComputation.SymetricCrop(
                                decimal.Parse(textValue.Replace(',', '.'), 
                                    DBHelper.DBNUMBERFORMAT), 
                                floatMaxPrecision);
                        }
                        else
                        {
                            decimalValue = decimal.Parse(textValue.Replace(',', '.'), DBHelper.DBNUMBERFORMAT);
                        }

                        if (
                            // all currently defined limits are covered
                            (!(param1 is decimal) || decimalValue >= (decimal)param1)
                                && decimalValue >= 0
                                && (!(param2 is decimal) || decimalValue <= (decimal)param2))
                        {
                            result = decimalValue;
                            return true;
                        }
                        break;
                    case FieldType.UnsignedInteger:
                        // int.Parse allows a leading minus, so negative values are rejected by the
                        // >= 0 check, not by parsing.
                        uintValue = int.Parse(textValue);
                        if ((!(param1 is int) || uintValue >= (int)param1)
                                && uintValue >= 0 
                                && (!(param2 is int) || uintValue <= (int)param2))
                        {
                            result = uintValue;
                            return true;
                        }
                        break;
                    case FieldType.VariableTypeSpecial:
                        variableTypeValue = textValue.ToLower();
                        if (variableTypeValue.CompareTo("character") == 0)
                        {
                            result = typeof(VelleRa.BLL.Core.Data.Text);
                            return true;
                        }
                        else if (variableTypeValue.CompareTo("numeric") == 0)
                        {
                            result = typeof(VelleRa.BLL.Core.Data.Num);
                            return true;
                        }
                        else if (variableTypeValue.CompareTo("date") == 0)
                        {
                            result = typeof(VelleRa.BLL.Core.Data.Date);
                            return true;
                        }
                        break;
                }
            }
            catch (Exception)
            {
            }

            // something bad happened
            if (throwExOnError)
                throw new FormatException();

            result = null;
            return false;
        }



        /// <summary>
        /// Try to parse a field's value and inform whether or not this operation 
        /// was successful, throwing an exception in case of an error or not 
        /// depending on <c>throwExOnError</c>.
        /// </summary>
        /// <param name="result">Where the result shall be stored. Only valid if return true.</param>
        /// <param name="type">The type of the result to retrieve.</param>
        /// <param name="textValue">The field's text value to be parsed.</param>
        /// <param name="isNullable">True if the value may be empty.</param>
        /// <param name="param1">
        /// If the type is <c>Date</c>: the lower limit of the value (or <c>null</c>).<br />
        /// If the type <c>Float</c> or <c>UnsignedFloat</c>: the lower limit (or null).<br />
        /// If the type is <c>Text</c>: the maximum size of the value (or <c>null</c>).<br />
        /// If the type is <c>UnsignedInteger</c>: the lower limit (or null).<br />
        /// Otherwise, null.
        /// </param>
        /// <param name="param2">
        /// If the type is <c>Date</c>: the upper limit of the value (or <c>null</c>).<br />
        /// If the type <c>Float</c> or <c>UnsignedFloat</c>: the upper limit (or null).<br />
        /// If the type is <c>UnsignedInteger</c>: the upper limit (or null).<br />
        /// Otherwise, null.
        /// </param>
        /// <param name="throwExOnError">
        /// If true, throw an exception, else return false.<br />
        /// Cases of exception : the parameter is not parsable as an <c>string</c>, a 
        /// <c>int</c>, a <c>float</c>, a <c>decimal</c> or a <c>bool</c>, or is not nullable 
        /// and is null, or is empty or is out of range ([param1: param2]) or has more than 
        /// <c>param1</c> characters (in the case of a string).
        /// </param>
        /// <returns>True if the parsing succeeded.</returns>
        public static bool ParseField(out object result, FieldType type, string textValue, bool isNullable, 
            object param1, object param2, bool throwExOnError)
        {
            return ParseField(out result, type, textValue, isNullable, param1, param2, 2, throwExOnError);
        }

        /// <summary>
        /// Try to parse a field's value and inform whether or not this operation 
        /// was successful, throwing an exception in case of an error or not 
        /// depending on <c>throwExOnError</c>.
        /// </summary>
        /// <param name="result">Where the result shall be stored. Only valid if return true.</param>
        /// <param name="type">The type of the result to retrieve.</param>
        /// <param name="textValue">The field's text value to be parsed.</param>
        /// <param name="isNullable">True if the value may be empty.</param>
        /// <param name="param">
        /// If the type is <c>Date</c>: the lower limit of the value (or <c>null</c>).<br />
        /// If the type <c>Float</c> or <c>UnsignedFloat</c>: the lower limit (or null).<br />
        /// If the type is <c>Text</c>: the maximum size of the value (or <c>null</c>).<br />
        /// Otherwise, null.
        /// </param>
        /// <param name="throwExOnError">
        /// If true, throw an exception, else return false.<br />
        /// Cases of exception : the parameter is not parsable as an <c>string</c>, a 
        /// <c>int</c>, a <c>float</c>, a <c>decimal</c> or a <c>bool</c>, or is not nullable 
        /// and is null, or is empty or is out of range ([param1: param2]) or has more than 
        /// <c>param1</c> characters (in the case of a string).
        /// </param>
        /// <returns>True if the parsing succeeded.</returns>
        public static bool ParseField(out object result, FieldType type, string textValue, bool isNullable, 
            object param, bool throwExOnError)
        {
            return ParseField(out result, type, textValue, isNullable, param, null, 2, throwExOnError);
        }

        /// <summary>
        /// Try to parse a field's value and inform whether or not this operation 
        /// was successful, throwing an exception in case of an error or not 
        /// depending on <c>throwExOnError</c>.
        /// </summary>
        /// <param name="result">Where the result shall be stored. Only valid if return true.</param>
        /// <param name="type">The type of the result to retrieve.</param>
        /// <param name="textValue">The field's text value to be parsed.</param>
        /// <param name="isNullable">True if the value may be empty.</param>
        /// <param name="throwExOnError">
        /// If true, throw an exception, else return false.<br />
        /// Cases of exception : the parameter is not parsable as an <c>string</c>, a 
        /// <c>int</c>, a <c>float</c>, a <c>decimal</c> or a <c>bool</c>, or is not nullable 
        /// and is null, or is empty or is out of range ([param1: param2]) or has more than 
        /// <c>param1</c> characters (in the case of a string).
        /// </param>
        /// <returns>True if the parsing succeeded.</returns>
        public static bool ParseField(out object result, FieldType type, string textValue, bool isNullable, 
            bool throwExOnError)
        {
            return ParseField(out result, type, textValue, isNullable, null, null, 2, throwExOnError);
        }

        /// <summary>
        /// Try to parse a field's value and inform whether or not this operation 
        /// was successful, throwing an exception in case of an error or not 
        /// depending on <c>throwExOnError</c>.
        /// </summary>
        /// <param name="result">Where the result shall be stored. Only valid if return true.</param>
        /// <param name="type">The type of the result to retrieve.</param>
        /// <param name="textValue">The field's text value to be parsed.</param>
        /// <param name="isNullable">True if the value may be empty.</param>
        /// <returns>True if the parsing succeeded.</returns>
        public static bool ParseField(out object result, FieldType type, string textValue, bool isNullable)
        {
            return ParseField(out result, type, textValue, isNullable, null, null, 2, false);
        }

        /// <summary>
        /// Try to parse a field's value and inform whether or not this operation 
        /// was successful, setting <c>warning</c> to true if false has to be 
        /// returned.
        /// </summary>
        /// <param name="value">Where the resulting value shall be stored.</param>
        /// <param name="type">The type of the result to retrieve.</param>
        /// <param name="textValue">The field's text value to be parsed.</param>
        /// <param name="isNullable">True if the value may be empty.</param>
        /// <param name="param1">
        /// If the type is <c>Date</c>: the lower limit of the value (or <c>null</c>).<br />
        /// If the type <c>Float</c> or <c>UnsignedFloat</c>: the lower limit (or null).<br />
        /// If the type is <c>Text</c>: the maximum size of the value (or <c>null</c>).<br />
        /// Otherwise, null.
        /// </param>
        /// <param name="param2">
        /// If the type is <c>Date</c>: the upper limit of the value (or <c>null</c>).<br />
        /// If the type <c>Float</c> or <c>UnsignedFloat</c>: the upper limit (or null).<br />
        /// Otherwise, null.
        /// </param>
        /// <param name="warning">
        /// if false is returned, warning is set to true (otherwise left unchanged)
        /// </param>
        /// <returns>True if the parsing succeeded.</returns>
        public static bool ParseFieldUpdateWarning(out object value, FieldType type, string textValue, bool isNullable, object param1, 
            object param2, ref bool warning)
        {
            // Text is trimmed before parsing, so text made only of whitespace counts as empty for
            // isNullable.
            if (!ParseField(out value, type, textValue.Trim(), isNullable, param1, param2, false))
            {
                warning = true;
                return false;
            }

            return true;
        }

        /// <summary>
        /// Try to parse a field's value and inform whether or not this operation 
        /// was successful, setting <c>warning</c> to true if false has to be 
        /// returned.
        /// </summary>
        /// <param name="value">Where the resulting value shall be stored.</param>
        /// <param name="type">The type of the result to retrieve.</param>
        /// <param name="textValue">The field's text value to be parsed.</param>
        /// <param name="isNullable">True if the value may be empty.</param>
        /// <param name="param1">
        /// If the type is <c>Date</c>: the lower limit of the value (or <c>null</c>).<br />
        /// If the type <c>Float</c> or <c>UnsignedFloat</c>: the lower limit (or null).<br />
        /// If the type is <c>Text</c>: the maximum size of the value (or <c>null</c>).<br />
        /// Otherwise, null.
        /// </param>
        /// <param name="param2">
        /// If the type is <c>Date</c>: the upper limit of the value (or <c>null</c>).<br />
        /// If the type <c>Float</c> or <c>UnsignedFloat</c>: the upper limit (or null).<br />
        /// Otherwise, null.
        /// </param>
        /// <param name="floatMaxPrecision">If the type is <c>Float</c> or <c>UnsignedFloat</c>, the maximum precision (or -1).</param>
        /// <param name="warning">
        /// if false is returned, warning is set to true (otherwise left unchanged)
        /// </param>
        /// <returns>True if the parsing succeeded.</returns>
        public static bool ParseFieldUpdateWarning(out object value, FieldType type, string textValue, bool isNullable, object param1,
            object param2, int floatMaxPrecision, ref bool warning)
        {
            if (!ParseField(out value, type, textValue.Trim(), isNullable, param1, param2, floatMaxPrecision, false))
            {
                warning = true;
                return false;
            }

            return true;
        }

        /// <summary>
        /// Try to parse a field's value and inform whether or not this operation 
        /// was successful, setting <c>warning</c> to true if false has to be 
        /// returned.
        /// </summary>
        /// <param name="value">Where the resulting value shall be stored.</param>
        /// <param name="type">The type of the result to retrieve.</param>
        /// <param name="textValue">The field's text value to be parsed.</param>
        /// <param name="isNullable">True if the value may be empty.</param>
        /// <param name="param">
        /// If the type is <c>Date</c>: the lower limit of the value (or <c>null</c>).<br />
        /// If the type <c>Float</c> or <c>UnsignedFloat</c>: the lower limit (or null).<br />
        /// If the type is <c>Text</c>: the maximum size of the value (or <c>null</c>).<br />
        /// Otherwise, null.
        /// </param>
        /// <param name="warning">
        /// if false is returned, warning is set to true (otherwise left unchanged)
        /// </param>
        /// <returns>True if the parsing succeeded.</returns>
        public static bool ParseFieldUpdateWarning(out object value, FieldType type, string textValue, bool isNullable, 
            object param, ref bool warning)
        {
            return ParseFieldUpdateWarning(out value, type, textValue, isNullable, param, null, ref warning);
        }

        /// <summary>
        /// Try to parse a field's value and inform whether or not this operation 
        /// was successful, setting <c>warning</c> to true if false has to be 
        /// returned.
        /// </summary>
        /// <param name="value">Where the resulting value shall be stored.</param>
        /// <param name="type">The type of the result to retrieve.</param>
        /// <param name="textValue">The field's text value to be parsed.</param>
        /// <param name="isNullable">True if the value may be empty.</param>
        /// <param name="warning">
        /// if false is returned, warning is set to true (otherwise left unchanged)
        /// </param>
        /// <returns>True if the parsing succeeded.</returns>
        public static bool ParseFieldUpdateWarning(out object value, FieldType type, string textValue, bool isNullable, 
            ref bool warning)
        {
            return ParseFieldUpdateWarning(out value, type, textValue, isNullable, null, null, ref warning);
        }


        /// <summary>Formats a DAL2-like value as a text.</summary>
        /// <param name="value">The value to format.</param>
        /// <param name="type">The type of the value to format.</param>
        /// <returns>The text under the format indicated by type.</returns>
        public static string WriteField(object value, FieldType type)
        {
            if (value == null)
            {
                return string.Empty;
            }

            switch (type)
            {
                case FieldType.Boolean:
                    // A boxed bool? is either null, which was already handled, or a plain bool, so
                    // both branches do the same thing.
                    if (value is bool?)
                    {
                        return ((bool?)value).Value ? "1" : "0";
                    }
                    else
                    {
                        return (bool)value ? "1" : "0";
                    }

                case FieldType.Date:
                    if (value is DateTime?)
                    {
                        // The output format matches the first format tried by ParseField, so dates
                        // round-trip with the seconds kept.
                        return ((DateTime?)value).Value.ToString(
                            "dd-MM-yyyy HH:mm:ss",
                            DBHelper.DBDATETIMEFORMAT);
                    }
                    else
                    {
                        return ((DateTime)value).ToString(
                            "dd-MM-yyyy HH:mm:ss",
                            DBHelper.DBDATETIMEFORMAT);
                    }

                case FieldType.Gender:
                    // Anything other than Boy, including any other Gender value, is written as
                    // "0".
                    return ((Gender)value) != Gender.Boy ? "0" : "1";

                case FieldType.MeasureType:
                    return !((bool)value) ? "0" : "1";

                case FieldType.Text:
                    return (string)value;

                case FieldType.Float:
                case FieldType.UnsignedFloat:
                    if (value is decimal?)
                    {
                        // -1 and Global.DECIMALNaN are written as empty text, so they read back as null when nullable. A
                        // real value of -1 cannot be exported.
                        return ((decimal?)value).Value != -1.0M && ((decimal?)value).Value != Global.DECIMALNaN ? ((decimal?)value).Value.ToString() : string.Empty;
                    }
                    else
                    {
                        return ((decimal)value) != -1.0M && (decimal)value != Global.DECIMALNaN ? ((decimal)value).ToString() : string.Empty;
                    }
                    
                case FieldType.UnsignedInteger:
                    if (value is int?)
                    {
                        return ((int?)value).Value.ToString();
                    }
                    else
                    {
                        return ((int)value).ToString();
                    }

                // DateSpecial, MMStateSpecial and VariableTypeSpecial cannot be written, and give
                // empty text.
                default:
                    return string.Empty;
            }
        }


        /// <summary>
        /// A structure containing an import error, which associates a line (by its index) and a field.
        /// </summary>
        public struct ImportFieldError
        {
            public readonly int LineIndex;
            public readonly string FieldName;

            /// <summary>
            /// Creates an instance.
            /// </summary>
            /// <param name="lineIndex">An index of line where the error occured, starting from 0.</param>
            /// <param name="fieldName">The name of the field (columncaption) which caused the error.</param>
            public ImportFieldError(int lineIndex, string fieldName)
            {
                LineIndex = lineIndex;
                FieldName = fieldName;
            }
        }

        /// <summary>
        /// An exception raised when an import fails.
        /// </summary>
        public class ImportException : Exception
        {
            /// <summary>
            /// Gets the type of failure which occured while importing.
            /// </summary>
            public ImportFailureType FailureType
            {
                get { return _failureType; }
            }
            private ImportFailureType _failureType;

            /// <summary>
            /// Gets the lines describing the import errors in case of <c>InvalidFieldValue</c>.
            /// </summary>
            public ImportFieldError[] FieldErrors
            {
                get { return _fieldErrors; }
            }
            private ImportFieldError[] _fieldErrors;
            
            #region Constructors

            /// <summary>
            /// Create an exception for an "import" operation failure.
            /// </summary>
            /// <param name="failureType">The type of the failure which occured.</param>
            /// <param name="fieldErrors">
            /// If <c>failureType</c> is <c>InvalidFieldValue</c>, the lines describing the errors.<br />
            /// Otherwise, null.
            /// </param>
            /// <param name="innerException">If relevant, the exception which occured.</param>
            public ImportException(ImportFailureType failureType, ImportFieldError[] fieldErrors, Exception innerException)
                : base("Importing file failed.", innerException)
            {
                _failureType = failureType;
                _fieldErrors = fieldErrors;
            }

            /// <summary>
            /// Create a simple exception for an "import" operation failure.
            /// </summary>
            /// <param name="failureType">The type of the failure which occured.</param>
            /// <param name="fieldErrors">
            /// If <c>failureType</c> is <c>InvalidFieldValue</c>, the lines describing the errors.<br />
            /// Otherwise, null.
            /// </param>
            public ImportException(ImportFailureType failureType, ImportFieldError[] fieldErrors)
                : this(failureType, fieldErrors, null)
            { }

            /// <summary>
            /// Create a simple exception for an "import" operation failure.
            /// <param name="failureType">The type of the failure which occured.</param>
            /// </summary>
            public ImportException(ImportFailureType failureType)
                : this (failureType, null, null)
            { } 

            #endregion
        }

        /// <summary>
        /// Describes a type of failures while importing files.
        /// </summary>
        public enum ImportFailureType
        {
            InvalidStructure,
            MissingField,
            InvalidFieldValue
        }


        #region Delimited class

        /// <summary>A static class for operations on delimited text formats</summary>
        public static class Delimited
        {
            /// <summary>Try to parse the specified file to a datatable.</summary>
            /// <param name="fileName">The name of the file to parse.</param>
            /// <param name="separator">The desired column separator.</param>
            /// <param name="includeHeader">
            /// Set to true if the first row contains headers (that will then be the 
            /// names of the datatable's columns).
            /// </param>
            /// <returns>The file's content parsed in a datatable.</returns>
            public static DataTable ParseFile(string fileName, char separator, bool includeHeader)
            {
                using (StreamReader stream = new StreamReader(fileName, Encoding.UTF8))
                {
                    return ParseStream(stream, separator, includeHeader);
                }
            }

            /// <summary>Try to parse the specified stream to a datatable.</summary>
            /// <param name="stream">The text stream to parse.</param>
            /// <param name="separator">The desired column separator.</param>
            /// <param name="includeHeader">
            /// Set to true if the first row contains headers (that will then be the 
            /// names of the datatable's columns).
            /// </param>
            /// <returns>The file's content parsed in a datatable.</returns>
            public static DataTable ParseStream(TextReader stream, char separator, bool includeHeader)
            {
                DataTable dt = new DataTable();
                DelimitedTextStream textStream = new DelimitedTextStream(stream, separator);

                // get the first line : may contain headers
                string[] row = textStream.GetNextRow();
                // Empty input returns null instead of an empty table, so callers must check for
                // null.
                if (row == null)
                {
                    return null;
                }

                // for each header create a column with the specified string
                if (includeHeader)
                {
                    foreach (string header in row)
                    {
                        // Empty or repeated header names get a generated ColumnN name, so every
                        // column name is unique.
                        if (header != null && header.Length > 0 && !dt.Columns.Contains(header))
                        {
                            dt.Columns.Add(header, typeof(string));
                        }
                        else
                        {
                            dt.Columns.Add(GetNextColumnHeader(dt), typeof(string));
                        }
                    }

                    row = textStream.GetNextRow();
                }

                // foreach line
                while (row != null)
                {
                    // create the corresponding columns if necessary
                    while (row.Length > dt.Columns.Count)
                    {
                        string header = GetNextColumnHeader(dt);
                        dt.Columns.Add(header, typeof(string));
                    }

                    // add the row to the table
                    dt.Rows.Add(row);
                    // get the next line
                    row = textStream.GetNextRow();
                }

                return dt;
            }

            private static string GetNextColumnHeader(DataTable table)
            {
                int i = 1;
                string header;
                do
                {
                    // This tries Column1, Column2 and so on, and takes the first name not yet
                    // used, so names already present in the header are never reused.
                    header = "Column" + i;
                    i += 1;
                }
                while (table.Columns.Contains(header));
                return header;
            }

            /// <summary>Try to write the specified table to a delimited file.</summary>
            /// <param name="dt">The datatable to write.</param>
            /// <param name="fileName">The desired filename.</param>
            /// <param name="separator">The desired column separator.</param>
            /// <param name="includeHeader">
            /// Set to true to put the datatable's columnheaders on the first line.
            /// </param>
            /// <param name="quoteAll">Set to true to quote all items before writing.</param>
            public static void WriteToFile(DataTable dt, string fileName, char separator, bool includeHeader, bool quoteAll)
            {
                using (StreamWriter stream = new StreamWriter(fileName, false, Encoding.UTF8))
                {
                    WriteToStream(stream, dt, separator, includeHeader, quoteAll);
                }
            }

            /// <summary>Try to write the specified table to a text stream.</summary>
            /// <param name="stream">The text stream to write to.</param>
            /// <param name="dt">The datatable to write.</param>
            /// <param name="separator">The desired column separator.</param>
            /// <param name="includeHeader">
            /// Set to true to put the datatable's columnheaders on the first line.
            /// </param>
            /// <param name="quoteAll">Set to true to quote all items before writing.</param>
            public static void WriteToStream(TextWriter stream, DataTable dt, char separator, 
                bool includeHeader, bool quoteAll)
            {
                // write headers
                if (includeHeader)
                {
                    for (int col = 0; col < dt.Columns.Count; col++)
                    {
                        WriteItem(stream, dt.Columns[col].Caption, separator, quoteAll);
                        if (col < dt.Columns.Count - 1)
                        {
                            stream.Write(separator);
                        }
                        else
                        {
                            stream.Write("\r\n");
                        }
                    }
                }

                // write data
                for (int row = 0; row < dt.Rows.Count; row++)
                {
                    for (int col = 0; col < dt.Columns.Count; col++)
                    {
                        // DBNull cells are not null, so they go through ToString and are written
                        // as empty text.
                        WriteItem(stream, dt.Rows[row][col], separator, quoteAll);
                        if (col < dt.Columns.Count - 1)
                        {
                            stream.Write(separator);
                        }
                        else
                        {
                            stream.Write("\r\n");
                        }
                    }
                }
            }

            private static void WriteItem(TextWriter stream, object item, char separator, bool quoteall)
            {
                if (item == null)
                {
                    return;
                }

                string str = item.ToString();
                // Values that contain a quote, a line break or the separator are always quoted, so
                // ParseStream can read them back.
                if (quoteall || str.IndexOfAny(new char[] { '"', '\n', '\r', separator }) > -1)
                {
                    stream.Write("\"" + str.Replace("\"", "\"\"") + "\"");
                }
                else
                {
                    stream.Write(str);
                }
            }

            #region DelimitedTextStream class

            private class DelimitedTextStream
            {
                private TextReader _stream;
                private char _separator;
                private char[] _buffer = new char[4096];
                private bool _eos = false;
                private bool _eol = false;
                private int _pos = 0;
                private int _length = 0;

                public DelimitedTextStream(TextReader stream, char separator)
                {
                    _stream = stream;
                    _separator = separator;
                }

                public string[] GetNextRow()
                {
                    ArrayList row = new ArrayList();
                    while (true)
                    {
                        string item = GetNextItem();
                        if (item == null)
                        {
                            // An empty line gives a row with one empty item, not null. null is
                            // returned only at end of stream, and that stops ParseStream.
                            return (row.Count > 0 ? (string[])row.ToArray(typeof(string)) : null);
                        }
                        else
                        {
                            row.Add(item);
                        }
                    }
                }

                private string GetNextItem()
                {
                    if (_eol)
                    {
                        _eol = false;
                        return null;
                    }

                    bool inQuote = false;
                    bool emptyStart = true;
                    bool quoteEnd = false;
                    StringBuilder item = new StringBuilder();

                    while (true)
                    {
                        // get next character
                        char next = GetNextChar(true);
                        // End of stream is checked before the character is used, so GetNextChar's
                        // '\0' marker never reaches the item. At EOF an empty last item returns
                        // null and is dropped from the row.
                        if (_eos)
                        {
                            return (item.Length > 0 ? item.ToString() : null);
                        }

                        // if we end a quote, or we're not in a quote
                        if (quoteEnd || !inQuote)
                        {
                            // the separator is seen as a final character for the field
                            if (next == _separator)
                            {
                                return item.ToString();
                            }
                        }

                        // if we're not in the middle of a quote
                        if (emptyStart || quoteEnd || !inQuote)
                        {
                            // EOL indicates an end
                            if (next == '\n' || next == '\r')
                            {
                                // _eol makes the next GetNextItem call return null, which tells
                                // GetNextRow the row is complete.
                                _eol = true;
                                // Special case: -- handle CR+LF properly
                                if (next == '\r' && GetNextChar(false) == '\n')
                                {
                                    GetNextChar(true);
                                }
                                return item.ToString();
                            }
                        }

                        // handle automatic trimming
                        if (emptyStart)
                        {
                            // Only leading spaces are trimmed. Trailing spaces and tabs are kept.
                            if (next == ' ')
                            {
                                continue;
                            }
                        }

                        // handle quoting
                        if (emptyStart && next == '"')
                        {
                            // If there is no quote in the middle of the data item
                            // then we should consider this entry to be quoted.
                            // Otherwise, it is most likely a pair of quotes used to 
                            // signify a quote within the data item.
                            inQuote = true;
                            emptyStart = false;
                        }
                        else if (emptyStart)
                        {
                            // the first character was not a quote
                            emptyStart = false;
                            item.Append(next);
                        }
                        else if (next == '"' && inQuote)
                        {
                            // check for consecutive quotes
                            if (GetNextChar(false) == '"')
                            {
                                // this is a pair of quotes meaning insert this char
                                item.Append(GetNextChar(true));
                            }
                            else
                            {
                                // exit the character buffering as we are 
                                // now finished with this item of dirty CSV
                                // data file.
                                quoteEnd = true;
                            }
                        }
                        else
                        {
                            item.Append(next);
                        }
                    }
                }

                private char GetNextChar(bool eat)
                {
                    if (_pos >= _length)
                    {
                        // ReadBlock refills the buffer. A return of 0 sets _eos, and every later
                        // call keeps returning '\0' because _pos stays at or past _length.
                        _length = _stream.ReadBlock(_buffer, 0, _buffer.Length);
                        if (_length == 0)
                        {
                            _eos = true;
                            return '\0';
                        }
                        _pos = 0;
                    }
                    if (eat)
                    {
                        return _buffer[_pos++];
                    }
                    else
                    {
                        return _buffer[_pos];
                    }
                }
            }

            #endregion
        }

        #endregion


        #region XML class

        /// <summary>A static class for operations on XML formats</summary>
        public static class XML
        {
            /// <summary>Create an XML reader</summary>
            /// <param name="filePath">The XML file's path</param>
            /// <returns>The XML reader</returns>
            public static XmlReader GetReader(string filePath)
            {
                XmlReaderSettings settings = new XmlReaderSettings();
                // With CloseInput set, disposing the reader also closes the underlying file.
                settings.CloseInput = true;
                settings.IgnoreComments = true;
                settings.IgnoreWhitespace = true;

                return XmlReader.Create(filePath, settings);
            }

            /// <summary>Create an XML writer</summary>
            /// <param name="filePath">The XML file's path</param>
            /// <returns>The XML writer</returns>
            public static XmlWriter GetWriter(string filePath)
            {
                XmlWriterSettings settings = new XmlWriterSettings();
                // With CloseOutput set, disposing the writer also closes the file it created.
                settings.CloseOutput = true;
                settings.Encoding = Encoding.UTF8;
                settings.Indent = true;

                return XmlWriter.Create(filePath, settings);
            }
        }

        #endregion

        #region External class

        public static class External
        {
            #region RecFormat

            /// <summary>Parses a file in REC format into a datatable.</summary>
            public static DataTable ParseRECFile(string filePath)
            {
                try
                {
                    DataTable table = new DataTable();

                    using (TextReader reader = new StreamReader(filePath))
                    {
                        int fieldsCount;
                        int fieldsCounter;

                        //Obtains the construction of a file to know how many fields are, and create
                        //the datatable columns and to know the total length of all records (by a specific id)
                        string[] fieldCountStr = reader.ReadLine().Split(" ".ToCharArray(), StringSplitOptions.RemoveEmptyEntries);
                        fieldsCount = Convert.ToInt32(fieldCountStr[0]);

                        //Obtents the name of each fields and this length
                        //in this way we could adjust each record correctly if there has checkboxes
                        for (fieldsCounter = 0; fieldsCounter < fieldsCount; fieldsCounter++)
                        {
                            string[] fieldDescription = reader.ReadLine().Split(" ".ToCharArray(), StringSplitOptions.RemoveEmptyEntries);
                            if (fieldDescription.Length < 8)
                            {
                                throw new FormatException(string.Format(
                                    "Line {0}: invalid header line (size too small).",
                                    fieldsCounter + 1));
                            }
                            //Check if length 
                            if (int.Parse(fieldDescription[7]) != 0)
                            {
                                DataColumn column = new DataColumn(fieldDescription[0], typeof(string));
                                column.MaxLength = int.Parse(fieldDescription[7]);
                                table.Columns.Add(column);
                            }
                        }

                        // The fixed widths are copied from MaxLength so the record can be cut by
                        // offsets. For example, widths 3, 5 and 2 give a total of 10, and the
                        // fields sit at [0,3), [3,8) and [8,10).
                        int[] fieldLengths = new int[table.Columns.Count];
                        int totalRecordLength = 0;
                        for (int i = 0; i < table.Columns.Count; i++)
                        {
                            fieldLengths[i] = table.Columns[i].MaxLength;
                            totalRecordLength += fieldLengths[i];
                        }

                        while (reader.Peek() != -1)
                        {
                            //Obtains an whole record
                            DataRow row = table.NewRow();

                            StringBuilder recordBuilder = new StringBuilder();
                            string rec;
                            do
                            {
                                rec = reader.ReadLine();
                                //Full record lines have a length of 79 characters, whose last
                                //character is a continuation marker; a shorter line ends the record
                                if (rec.Length != 79)
                                {
                                    recordBuilder.Append(rec);
                                    break;
                                }
                                else
                                {
                                    recordBuilder.Append(rec.Substring(0, rec.Length - 1));
                                }
                            }
                            while (recordBuilder.Length < totalRecordLength);

                            rec = recordBuilder.ToString();

                            //Splits up line by length of record
                            //and stores into row
                            if (rec.Length >= 2)
                            {
                                int actualStartIndex = 0;
                                char[] trimChars = { ' ', '\0' };
                                for (int i = 0; i < fieldLengths.Length; i++)
                                {
                                    row[i] = rec.Substring(actualStartIndex, fieldLengths[i]).Trim(trimChars);
                                    actualStartIndex += fieldLengths[i];
                                }
                                table.Rows.Add(row);
                            }
                        }

                        return table;
                    }
                }
                catch (Exception ex)
                {
                    // Any failure, including a FormatException raised above for a short header, is
                    // wrapped as InvalidStructure, with the original exception kept as
                    // InnerException.
                    throw new ImportException(ImportFailureType.InvalidStructure, null, ex);
                }
            }

            #endregion

            #region DBF

            /// <summary>Parses a file in dBase format into a datatable.</summary>
            public static DataTable ParseDBFFile(string filePath)
            {
                try 
                { 
                    DataTable table = new DataTable();

                    // Dbase file is structured by columns and rows. The columns of course are called "fields"
                    // while the rows are called "records". The way the file header, field descriptors, and
                    // the records are stored is truly bizarre!! Concepts like byte order, byte strings, etc
                    // are required for understanding this format..

                    //Open the file
                    using (FileStream fileStream = System.IO.File.Open(filePath, FileMode.Open, FileAccess.Read, FileShare.ReadWrite))
                    {
                        // The BinaryReader is closed explicitly below, not by the using block, so
                        // an exception leaves only the FileStream to be disposed.
                        BinaryReader binaryReader = new BinaryReader(fileStream);

                        // *** READ THE INFO HEADER ***

                        // Read the first 32 bytes of the dbf file.
                        // Bytes 4 to 7 are used to determine the number of records in the dbf file.
                        byte[] infoHeader = new byte[32];

                        infoHeader = binaryReader.ReadBytes(infoHeader.Length);
                        // BitConverter uses the machine's byte order, so this reading of the
                        // little-endian count and header length holds only on little-endian hosts.
                        int iCurRecCount = System.BitConverter.ToInt32(infoHeader, 4);	// extract the count from the 4 bytes

                        // Now the next bytes give the length of the header.  The header includes the field
                        // descriptors and terminator byte. The header preceeds the records in the dbf file.
                        int iHeaderLen = System.BitConverter.ToInt16(infoHeader, 8);

                        // The field descriptors take 32 bytes each, and along with the info & terminator
                        // byte at the beginning of the header make up the entire header length, so calculate
                        // the length & use that to determine the number of fields, and thus how many
                        // field descriptors there are in the header.  We'll need this number to iterate through them.
                        int iNumFields;		// where we'll put the number of fields
                        // The header is 32 info bytes, then one 32-byte descriptor per field, then
                        // a terminator byte. Integer division drops that single byte, so a header
                        // length of 97 gives (97 - 32) / 32 = 2 fields.
                        iNumFields = (iHeaderLen - 32) / 32;

                        infoHeader = null;

                        //Go to the field descriptors
                        byte[] descriptorBytes;

                        //Lets use a byte string to read them.
                        descriptorBytes = new byte[32];

                        //Lets dimension an array to store the field length of later use.
                        int[] iFLen = new int[iNumFields];
                        for (int iLoop = 0; iLoop < iNumFields; iLoop++)
                        {
                            descriptorBytes = binaryReader.ReadBytes(descriptorBytes.Length);
                            //Lets get the name of the field
                            StringBuilder sFieldName = new StringBuilder();
                            // The name is the first 11 bytes of the descriptor with the NUL
                            // padding removed. Duplicate names make Columns.Add throw, which is
                            // reported as InvalidStructure.
                            for (int iLoop2 = 0; iLoop2 < 11; iLoop2++)
                            {
                                char nameChar = System.Convert.ToChar(descriptorBytes[iLoop2]);
                                if (nameChar.CompareTo('\0') != 0)
                                {
                                    sFieldName.Append(nameChar);
                                }
                            }

                            System.Data.DataColumn column = new DataColumn(sFieldName.ToString(), typeof(string));

                            //create the corresponding columns if necessary
                            //The length of the field is stored in the 17th byte of the field descriptor
                            iFLen[iLoop] = System.Convert.ToInt32(descriptorBytes[16]);
                            column.MaxLength = iFLen[iLoop];

                            table.Columns.Add(column);
                        }

                        // This consumes the header terminator so that the stream sits on the first
                        // record.
                        binaryReader.ReadChar();

                        DataRow row;
                        for (int iLoop = 0; iLoop < iCurRecCount; iLoop++)
                        {
                            row = table.NewRow();
                            //get the deleted character
                            char deletedFlag = binaryReader.ReadChar();

                            for (int iLoop2 = 0; iLoop2 < iFLen.Length; iLoop2++)
                            {
                                // Each field is read as exactly its byte width, then decoded, so
                                // later fields keep their offsets.
                                row[iLoop2] = Encoding.GetEncoding("ISO-8859-1").GetString(binaryReader.ReadBytes(iFLen[iLoop2])).Trim();
                            }
                            //Add the row to the table
                            if (deletedFlag != '*')
                                table.Rows.Add(row);
                        }

                        // Close the file
                        binaryReader.Close();

                        return table;
                    }
                }
                catch (Exception ex)
                {
                    throw new ImportException(ImportFailureType.InvalidStructure, null, ex);
                }
            } 

            #endregion
        }
        #endregion
    }
}
