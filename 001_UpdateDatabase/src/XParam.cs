using System.Globalization;
using System.Linq;

namespace UpdateDatabase
{
    /// <summary>
    /// This base never reads the nullability flag itself; each derived type decides how to honor it
    /// when building its database string.
    /// </summary>
    abstract class XParam
    {
        #region Fields

        /// <summary>
        /// Gets the parameter name
        /// </summary>
        protected readonly string _name;

        /// <summary>
        /// Gets a value indicating whether this parameter can be null
        /// </summary>
        protected readonly bool _isNullable;

        #endregion

        #region Ctor

        /// <summary>
        /// Neither argument is checked, so a null or empty name is stored as given; both values are
        /// fixed here because the fields are readonly.
        /// </summary>
        public XParam(string name, bool isNullable)
        {
            _name = name;
            _isNullable = isNullable;
        }

        #endregion

        #region Properties

        /// <summary>
        /// Gets the parameter name
        /// </summary>
        public string Name
        {
            get
            {
                return _name;
            }
        }

        /// <summary>
        /// Gets a value indicating whether this parameter can be null
        /// </summary>
        public bool IsNullable
        {
            get
            {
                return _isNullable;
            }
        }

        #endregion

        #region Methods

        /// <summary>
        /// The conversion method to be implemented by the derived classes
        /// </summary>
        /// <returns>A string representation of the parameter value converted to an appropriate value by the derived type.</returns>
        public abstract string ValueToDBString();

        #endregion
    }

    /// <summary>
    /// Writes a bool as 0 or 1, or NULL for a nullable parameter without a value.
    /// </summary>
    class XParamBool : XParam
    {
        private readonly bool? _value;

        public XParamBool(string name, bool? value, bool isNullable = false)
            : base(name, isNullable)
        {
            _value = value;
        }

        public override string ValueToDBString()
        {
            if (_isNullable && !_value.HasValue)
                return "NULL";
            return _value.Value ? "1" : "0";
        }
    }

    /// <summary>
    /// Writes the number in the invariant culture, or NULL for a nullable parameter without a value.
    /// </summary>
    class XParamInt : XParam
    {
        private readonly int? _value;

        public XParamInt(string name, int? value, bool isNullable = false)
            : base(name, isNullable)
        {
            _value = value;
        }

        public override string ValueToDBString()
        {
            if (_isNullable && !_value.HasValue)
                return "NULL";
            return _value.Value.ToString(NumberFormatInfo.InvariantInfo);
        }
    }

    /// <summary>
    /// Writes the number in the invariant culture, keeping its decimals as given.
    /// </summary>
    class XParamDecimal : XParam
    {
        private readonly decimal? _value;

        public XParamDecimal(string name, decimal? value, bool isNullable = false)
            : base(name, isNullable)
        {
            _value = value;
        }

        public override string ValueToDBString()
        {
            if (_isNullable && !_value.HasValue)
                return "NULL";
            return _value.Value.ToString(NumberFormatInfo.InvariantInfo);
        }
    }

    static class DBHelper
    {
        /// <summary>
        /// Replaces each parameter name in the command text with its value, longest names first, so
        /// @MM1IsReported is not taken for @MM1.
        /// </summary>
        public static string ReplaceParams(string commandText, params XParam[] parameters)
        {
            foreach (XParam p in parameters.OrderByDescending(p => p.Name.Length))
                commandText = commandText.Replace(p.Name, p.ValueToDBString());
            return commandText;
        }
    }
}
