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
}
