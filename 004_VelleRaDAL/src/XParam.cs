/*
 * Wraps one named query value and renders it as SQL literal text through ValueToDBString. Each
 * subclass holds a nullable value. When the parameter is marked nullable, a missing value renders
 * as NULL. Otherwise the value is read directly, so a missing value throws. The numeric subclasses
 * format with DBHelper.DBNUMBERFORMAT and the date subclass with DBHelper.DBDATETIMEFORMAT. The
 * two-argument constructors create non-nullable parameters.
 */
using System;

namespace VelleRa.DAL
{
	/// <summary>
	/// Summary description for XParam.
	/// </summary>
	internal abstract class XParam
	{
		protected readonly string _name;
		/// <summary>
		/// When true, a missing value renders as NULL instead of being read.
		/// </summary>
		protected readonly bool _isNullable;

		public XParam(string name, bool isNullable)
		{
			_name = name;
			_isNullable = isNullable;
		}

		#region Public

		public string Name { get { return _name; } }
		public bool IsNullable { get { return _isNullable; } }

		/// <summary>
		/// Returns the text that stands for the value in SQL.
		/// </summary>
		public abstract string ValueToDBString();

		#endregion Public
	}

	internal class XParamBool : XParam
	{
		private readonly bool? _value;

		public XParamBool(string name, bool? value, bool isNullable)
			: base(name, isNullable)
		{
			_value = value;
		}

		public XParamBool(string name, bool? value)
			: this(name, value, false)
		{
		}

		#region Public

		public override string ValueToDBString()
		{
			// When the parameter is not nullable, a null value skips this check and .Value throws
			// InvalidOperationException.
			if (_isNullable)
			{
				if (!_value.HasValue)
				{
					return "NULL";
				}
			}
			// Renders true as 1 and false as 0.
			if (!_value.Value)
			{
				return "0";
			}
			return "1";
		}

		#endregion Public
	}

	internal class XParamInt : XParam
	{
		private readonly int? _value;

		public XParamInt(string name, int? value, bool isNullable)
			: base(name, isNullable)
		{
			_value = value;
		}

		public XParamInt(string name, int? value)
			: this(name, value, false)
		{
		}

		#region Public

		public override string ValueToDBString()
		{
			if (_isNullable)
			{
				if (!_value.HasValue)
				{
					return "NULL";
				}
			}
			// The number is formatted with DBHelper.DBNUMBERFORMAT and is not quoted.
			return _value.Value.ToString(DBHelper.DBNUMBERFORMAT);
		}

		#endregion Public
	}

	internal class XParamDecimal : XParam
	{
		private readonly decimal? _value;

		public XParamDecimal(string name, decimal? value, bool isNullable)
			: base(name, isNullable)
		{
			_value = value;
		}

		public XParamDecimal(string name, decimal? value)
			: this(name, value, false)
		{
		}

		#region Public

		public override string ValueToDBString()
		{
			if (_isNullable)
			{
				if (!_value.HasValue)
				{
					return "NULL";
				}
			}
			return _value.Value.ToString(DBHelper.DBNUMBERFORMAT);
		}

		#endregion Public
	}

	internal class XParamDateTime : XParam
	{
		private readonly DateTime? _value;

		public XParamDateTime(string name, DateTime? value, bool isNullable)
			: base(name, isNullable)
		{
			_value = value;
		}

		public XParamDateTime(string name, DateTime? value)
			: this(name, value, false)
		{
		}

		#region Public

		public override string ValueToDBString()
		{
			if (_isNullable)
			{
				if (!_value.HasValue)
				{
					return "NULL";
				}
			}
			// The date is quoted and rendered to whole seconds in the yyyyMMdd HH:mm:ss pattern.
			// Fractions of a second are not included.
			return "'" + _value.Value.ToString("yyyyMMdd HH:mm:ss", DBHelper.DBDATETIMEFORMAT) + "'";
		}

		#endregion Public
	}

	internal class XParamString : XParam
	{
		private readonly string _value;

		public XParamString(string name, string value, bool isNullable)
			: base(name, isNullable)
		{
			_value = value;
		}

		public XParamString(string name, string value)
			: this(name, value, false)
		{
		}

		#region Public

		public override string ValueToDBString()
		{
			if (_isNullable)
			{
				if (_value == null)
				{
					return "NULL";
				}
			}
			// Quotes the text and doubles every single quote inside it, so O'Hara becomes
			// 'O''Hara'. A null value on a non-nullable parameter throws NullReferenceException
			// here.
			return "'" + _value.Replace("'", "''") + "'";
		}

		#endregion Public
	}
}
