/*
 * Represents one surveyed person's measurement record, tracks whether it is new, changed or
 * deleted, and writes that change through the data layer when ApplyDataChanges runs inside a
 * transaction. Records are built empty with the public constructor or loaded in bulk by
 * GetRecordsForSurvey, which uses LoadFieldsFromDataRow. Measurement setters mark the cached
 * anthropometric result obsolete, so the AnthroResult getter recomputes it on its next read;
 * IsFlagged and GetFlag then test that result's z-scores against the survey's bounds. Sorting
 * reads the static SortBy key, which must be set before CompareTo is used, and CompareTo hands
 * dotted keys to GetCustomProperyValues.
 */
using System.Text;
using System;
using System.Data;
using System.Reflection;
using VelleRa.BLL.Core;
using VelleRa.BLL.Core.Data;

namespace VelleRa.BLL.Core
{
	public class Record: BaseBusinessObject, ICloneable, IComparable<Record>
	{
		#region Member Variables AND Default Values
		private Survey _survey;
		private int _recordID;
		/// <summary>
		/// Date of the measurement; the Date and DateOfBirth setters keep only the date part.
		/// </summary>
		private DateTime ? _date = null;
		private int ? _cluster = null;
		private int ? _team = null;
		private int ? _displayID = null;
		private int ? _household = null;
		/// <summary>
		/// Defaults to 1 until set or loaded from the database.
		/// </summary>
		private decimal _weightingFactor = 1;

		private string _firstName = null;
		private string _lastName = null;
		private DateTime? _dateOfBirth = null;
		private bool _dateOfBirthIsApprox = false;
		/// <summary>
		/// Holds an age value that is kept only while the measurement date or the birth date is
		/// missing; it is cleared once both dates are known.
		/// </summary>
		private decimal?  _age = null;
		private Gender _sex = Gender.Undefined;
		private decimal? _weight = null;
		private decimal? _height = null;
		private bool _isRecumbent = false;
		/// <summary>
		/// Null is treated as false when the anthropometric result is computed.
		/// </summary>
		private bool? _hasOedema = false;
		private decimal? _hc = null;
		private decimal? _muac = null;
		private decimal? _tsf = null;
		private decimal? _ssf = null;
		/// <summary>
		/// Six motor milestone answers, indexed by the MotorMilestone value; _mmIsReported is a
		/// parallel array of the same length.
		/// </summary>
		private bool?[] _mm = new bool?[6];
		private bool[] _mmIsReported = new bool[6];
		private string _notes = null;

		private AdditionalData _additionalData = null;
		private string _createdBy = null;
		private string _lastUpdatedBy = null;
		/// <summary>
		/// Stays at Global.UNDEFINEDDATE until SoftSave or ApplyDataChanges stamps it.
		/// </summary>
		private DateTime _lastUpdatedAt = Global.UNDEFINEDDATE;

		private string _district, _province, _addressState, _country, 
			_salbLevel1, _salbLevel2, _salbLevel1Name, _salbLevel2Name = null;

		/// <summary>
		/// Cached result, recomputed by the AnthroResult getter only while _anthroResultIsObsolete
		/// is true.
		/// </summary>
		private AnthropometricResult _anthroResult;
		private bool _anthroResultIsObsolete = true;
		#endregion

		#region Constructors
		public Record(Survey survey)
		{
			// The survey supplies the SurveyID, the additional data definition and the z-score
			// bounds that IsFlagged uses.
			_survey = survey;

			// int.MinValue marks a record with no database ID yet; ApplyDataChanges replaces it
			// with the ID returned by Records.Add.
			_recordID = int.MinValue;
			_date = null;
			_cluster = null;
			_team = null;
			_displayID = null;
			_household = null;
			_weightingFactor = 1;

			_firstName = null;
			_lastName = null;
			_dateOfBirth = null;
			_dateOfBirthIsApprox = false;
			_age = null;
			_sex = Gender.Undefined;
			_weight = null;
			_height = null;
			_isRecumbent = false;
			_hasOedema = false;
			_hc = null;
			_muac = null;
			_tsf = null;
			_ssf = null;
			_mm = new bool?[6];
			_mmIsReported = new bool[6];
			for(int mm = 0; mm < _mm.Length; mm++)
			{
				_mm[mm] = null;
				_mmIsReported[mm] = false;
			}
			_notes = null;

			// Each new record gets its own clone of the survey's additional data definition, so
			// filling in values never alters the shared definition.
			_additionalData = (AdditionalData) survey.AdditionalDataDef.Clone();
			_createdBy = null;
			_lastUpdatedBy = null;
			_lastUpdatedAt = Global.UNDEFINEDDATE;

			// A new record is inserted on the next ApplyDataChanges.
			state = DataState.Added;
		}

		private Record(Survey survey, DataRow dr)
		{
			_survey = survey;

			// LoadFieldsFromDataRow writes into the elements of these arrays, so they must exist
			// before the call.
			_mm = new bool?[6];
			_mmIsReported = new bool[6];
			
			LoadFieldsFromDataRow(
				dr, 
				ref _recordID,
				ref _date,
				ref _cluster,
				ref _team,
				ref _displayID,
				ref _household,
				ref _weightingFactor,
				ref _firstName,
				ref _lastName,
				ref _dateOfBirth,
				ref _dateOfBirthIsApprox,
				ref _age,
				ref _sex,
				ref _weight,
				ref _height,
				ref _isRecumbent,
				ref _hasOedema,
				ref _hc,
				ref _muac,
				ref _tsf,
				ref _ssf,
				ref _mm,
				ref _mmIsReported,
				ref _notes,
				ref _additionalData,
				ref _createdBy,
				ref _lastUpdatedBy,
				ref _lastUpdatedAt,
				ref _district,
				ref _province,
				ref _addressState,
				ref _country,
				ref _salbLevel1,
				ref _salbLevel2);

			// Loaded rows start unchanged; _anthroResultIsObsolete keeps its initial true, so the
			// first AnthroResult read computes the result.
			state = DataState.Unchanged;
		}
		#endregion
		#region Public Record info properties
		public int RecordID { get { return _recordID; } }

		public int SurveyID { get { return _survey.SurveyID; } }

		public DateTime? Date
		{
			get { return _date; }
			set 
			{ 
				// Keeps the date part only, so a time of day never affects age calculations.
				_date = value.HasValue ? value.Value.Date : value;
				SetModified(); 
				_anthroResultIsObsolete = true;
				// When both dates are known, any stored age is dropped so the age is derived from
				// the two dates instead.
				if (_date != null && _dateOfBirth != null) _age = null;
			}
		}

		public int? Cluster
		{
			get { return _cluster; }
			set { _cluster = value; SetModified(); }
		}

		public int? Team
		{
			get { return _team; }
			set { _team = value; SetModified(); }
		}

		public int? DisplayID
		{
			get { return _displayID; }
			set { _displayID = value; SetModified(); }
		}

		public int? Household
		{
			get { return _household; }
			set { _household = value; SetModified(); }
		}

		public decimal WeightingFactor
		{
			get { return _weightingFactor; }
			set { _weightingFactor = value; SetModified(); }
		}
		#endregion

		#region Public Anthropometric data properties
		
		public string FirstName
		{
			get { return _firstName; }
			set { _firstName = value; SetModified(); }
		}

		public string LastName
		{
			get { return _lastName; }
			set { _lastName = value; SetModified(); }
		}

		public DateTime? DateOfBirth
		{
			get { return _dateOfBirth; }
			set 
			{ 
				_dateOfBirth = value.HasValue ? value.Value.Date : value;
				SetModified();
				_anthroResultIsObsolete = true;
				// Same rule as the Date setter: with both dates present, the stored age is
				// cleared.
				if (_date != null && _dateOfBirth != null) _age = null;
			}
		}

		public bool DateOfBirthIsApprox
		{
			get { return _dateOfBirthIsApprox; }
			set { _dateOfBirthIsApprox = value; SetModified(); }
		}

		public decimal? Age
		{
			get { return _age; }
			set
			{
				// The assignment is silently ignored when both dates are set, because age is then
				// derived from them.
				if (_date == null || _dateOfBirth == null)
				{
					_age = value;
					SetModified();
					_anthroResultIsObsolete = true;
				}
			}
		}

		public Gender Sex 
		{
			get { return _sex; }
			set 
			{ 
				// Only a real change marks the record modified and the result obsolete; setting
				// the same value leaves the state as it was.
				if (value != _sex) 
				{
					_sex = value;
					SetModified();
					_anthroResultIsObsolete = true;
				}
			}
		}

		public decimal? Weight
		{
			get { return _weight; }
			set 
			{ 
				if (value != _weight)
				{
					_weight = value; 
					SetModified(); 
					_anthroResultIsObsolete = true;
				}
			}
		}

		public decimal? Height
		{
			get { return _height; }
			set 
			{ 
				if (value != _height)
				{
					_height = value; 
					SetModified();
					_anthroResultIsObsolete = true;
				}
			}
		}

		public bool IsRecumbent
		{
			get { return _isRecumbent; }
			set 
			{ 
				if (value != _isRecumbent)
				{
					_isRecumbent = value; 
					SetModified();
					_anthroResultIsObsolete = true;
				}
			}
		}

		public bool? HasOedema
		{
			get { return _hasOedema; }
			set 
			{ 
				if (value != _hasOedema)
				{
					_hasOedema = value; 
					SetModified();
					_anthroResultIsObsolete = true;
				}
			}
		}

		public decimal? HC
		{
			get { return _hc; }
			set 
			{ 
				if (value != _hc)
				{
					_hc = value; 
					SetModified();
					_anthroResultIsObsolete = true;
				}
			}
		}

		public decimal? MUAC
		{
			get { return _muac; }
			set 
			{ 
				if (value != _muac)
				{
					_muac = value; 
					SetModified();
					_anthroResultIsObsolete = true;
				}
			}
		}

		public decimal? TSF
		{
			get { return _tsf; }
			set 
			{ 
				if (value != _tsf)
				{
					_tsf = value; 
					SetModified();
					_anthroResultIsObsolete = true;
				}
			}
		}

		public decimal? SSF
		{
			get { return _ssf; }
			set 
			{ 
				if (value != _ssf)
				{
					_ssf = value; 
					SetModified();
					_anthroResultIsObsolete = true;
				}
			}
		}

		public bool? MM1
		{
			// The MM properties are read-only; changes go through SetMMValue and
			// SetMMIsReportedValue.
			get { return _mm[0]; }
		}

		public bool MM1IsReported
		{
			get { return _mmIsReported[0]; }
		}

		public bool? MM2
		{
			get { return _mm[1]; }
		}

		public bool MM2IsReported
		{
			get { return _mmIsReported[1]; }
		}

		public bool? MM3
		{
			get { return _mm[2]; }
		}

		public bool MM3IsReported
		{
			get { return _mmIsReported[2]; }
		}

		public bool? MM4
		{
			get { return _mm[3]; }
		}

		public bool MM4IsReported
		{
			get { return _mmIsReported[3]; }
		}

		public bool? MM5
		{
			get { return _mm[4]; }
		}

		public bool MM5IsReported
		{
			get { return _mmIsReported[4]; }
		}

		public bool? MM6
		{
			get { return _mm[5]; }
		}

		public bool MM6IsReported
		{
			get { return _mmIsReported[5]; }
		}

		public string Notes
		{
			get { return _notes; }
			set { _notes = value; SetModified(); }
		}

		public AdditionalData AdditionalData
		{
			get { return _additionalData; }
			set { _additionalData = value; SetModified(); }
		}

		/// <summary>
		/// Set only by SoftSave, SetCreatedByImport, ApplyDataChanges or loading from the database.
		/// </summary>
		public string CreatedBy { get { return _createdBy; } }

		public string LastUpdatedBy { get { return _lastUpdatedBy; } }

		public DateTime LastUpdatedAt { get { return _lastUpdatedAt; } }

		public string District
		{
			get { return _district; }
			set 
			{
				if (value != _district)
				{
					_district = value;
					SetModified();
				}
			}
		}

		public string Province
		{
			get { return _province; }
			set 
			{
				if (value != _province)
				{
					_province = value;
					SetModified();
				}
			}
		}

		public string AddressState
		{
			get { return _addressState; }
			set 
			{
				if (value != _addressState)
				{
					_addressState = value;
					SetModified();
				}
			}
		}

		public string Country
		{
			get { return _country; }
			set 
			{
				if (value != _country)
				{
					_country = value;
					SetModified();
				}
			}
		}

		public string SALBLevel1
		{
			get { return _salbLevel1; }
			set 
			{
				if (value != _salbLevel1)
				{
					_salbLevel1 = value;
					SetModified();
				}
			}
		}

		public string SALBLevel1Name
		{
			get { return _salbLevel1Name; }
			set 
			{
				if (value != _salbLevel1Name)
				{
					_salbLevel1Name = value;
					SetModified();
				}
			}
		}

		public string SALBLevel2
		{
			get { return _salbLevel2; }
			set 
			{
				if (value != _salbLevel2)
				{
					_salbLevel2 = value;
					SetModified();
				}
			}
		}

		public string SALBLevel2Name
		{
			get { return _salbLevel2Name; }
			set 
			{
				if (value != _salbLevel2Name)
				{
					_salbLevel2Name = value;
					SetModified();
				}
			}
		}

		public string DisplayName
		{
			get
			{
				// Builds "Last, First": Doe and Jan give "Doe, Jan"; a last name alone gives "Doe,
				// " and a first name alone gives "Jan"; both null give an empty string.
				StringBuilder dispName = new StringBuilder();
				if (LastName != null)
					dispName.Append(LastName);

				if (dispName.Length > 0)
					dispName.Append(", ");
				
				if (FirstName != null)
					dispName.Append(FirstName);

				return dispName.ToString();
			}
		}

		public Flag Flag
		{
			// Recomputed on every read through GetFlag, which may compute the anthropometric
			// result first.
			get { return GetFlag(); }
		}

		public AnthropometricResult AnthroResult
		{
			get
			{
				if (_anthroResultIsObsolete) 
				{
					// A stored age wins over the two dates; since the setters clear the age once
					// both dates exist, this branch is used only when a date is missing.
					if (_age != null)
						_anthroResult = AnthroComputation.GetAnthroResult(_age, _sex,  _weight, _height, _isRecumbent, _hasOedema.HasValue?_hasOedema.Value:false, 
							_hc, _muac, _tsf, _ssf, AnthroComputation.NSCurrentStandards);

					else _anthroResult = AnthroComputation.GetAnthroResult(_dateOfBirth, _date, _sex,  
							 _weight, _height, _isRecumbent, _hasOedema.HasValue?_hasOedema.Value:false, _hc, _muac, _tsf, _ssf, 
							 AnthroComputation.NSCurrentStandards);
				}
				// Cleared after either branch, so later reads return the cached object until a
				// setter or SetObsolete marks it obsolete again.
				_anthroResultIsObsolete = false;
				return _anthroResult;
			}
		}
		#endregion

		#region Base member overrides
		/// <summary>
		/// Writes this record's pending change using the caller's transaction and resets the state
		/// to Unchanged whatever the state was before.
		/// </summary>
		public override void ApplyDataChanges(IDbTransaction trx)
		{
			switch (State)
			{
				case DataState.Added:
					// A creator already set by SoftSave or SetCreatedByImport is kept; otherwise
					// the current user is recorded.
					if (_createdBy == null)
						_createdBy = Global.CurrentUser.UserName;
					_lastUpdatedAt = DateTime.Now;
					// The ID generated by the data layer replaces int.MinValue, so later updates
					// and deletes target the new row.
					_recordID = DAL.Core.Records.Add(trx, _survey.SurveyID, _date, _cluster, _team, _displayID, _household, _weightingFactor,
						_firstName, _lastName, _dateOfBirth, _dateOfBirthIsApprox, _age, Global.GenderToBool(_sex).Value, 
						_weight, _height, _isRecumbent, _hasOedema, _hc, _muac, _tsf, _ssf,
						_mm[0], _mmIsReported[0], _mm[1], _mmIsReported[1], _mm[2], _mmIsReported[2], _mm[3], _mmIsReported[3],
						_mm[4], _mmIsReported[4], _mm[5], _mmIsReported[5], _notes, 
						_additionalData.GetXML(), _createdBy, _lastUpdatedAt, _district, _province, _addressState, _country,
						_salbLevel1, _salbLevel2);					
					break;
				case DataState.Updated:
					// Updates stamp the current user and time as the last updater.
					_lastUpdatedBy = Global.CurrentUser.UserName;
					_lastUpdatedAt = DateTime.Now;
					DAL.Core.Records.Update(trx, _recordID, _date, _cluster, _team, _displayID, _household, _weightingFactor,
						_firstName, _lastName, _dateOfBirth, _dateOfBirthIsApprox, _age, Global.GenderToBool(_sex).Value, 
						_weight, _height, _isRecumbent, _hasOedema, _hc, _muac, _tsf, _ssf,
						_mm[0], _mmIsReported[0], _mm[1], _mmIsReported[1], _mm[2], _mmIsReported[2], _mm[3], _mmIsReported[3],
						_mm[4], _mmIsReported[4], _mm[5], _mmIsReported[5], _notes, 
						_additionalData.GetXML(), _lastUpdatedBy, _lastUpdatedAt, _district, _province, _addressState, _country,
						_salbLevel1, _salbLevel2);					
					break;
				case DataState.Deleted:
					// Deletion needs only the ID; the field values are left in memory.
					DAL.Core.Records.Delete(trx,_recordID);
					break;
			}
			// Reached after every case, including Unchanged, so a second call with no new change
			// writes nothing.
			state = DataState.Unchanged;
		}

		protected override void LoadFromDatabase()
		{
			// Reloads every field from the database using the current _recordID.
			DataTable dt = DAL.Core.Records.Get(_recordID);
			if (dt.Rows.Count == 0) 
			{
				// An ID with no matching row throws rather than leaving the fields half loaded.
				throw new ArgumentException("No record exists with the given ID.");
			}

			LoadFieldsFromDataRow(
				dt.Rows[0],
				ref _recordID,
				ref _date,
				ref _cluster,
				ref _team,
				ref _displayID,
				ref _household,
				ref _weightingFactor,
				ref _firstName,
				ref _lastName,
				ref _dateOfBirth,
				ref _dateOfBirthIsApprox,
				ref _age,
				ref _sex,
				ref _weight,
				ref _height,
				ref _isRecumbent,
				ref _hasOedema,
				ref _hc,
				ref _muac,
				ref _tsf,
				ref _ssf,
				ref _mm,
				ref _mmIsReported,
				ref _notes,
				ref _additionalData,
				ref _createdBy,
				ref _lastUpdatedBy,
				ref _lastUpdatedAt,
				ref _district,
				ref _province,
				ref _addressState,
				ref _country,
				ref _salbLevel1,
				ref _salbLevel2);
		}
		#endregion

		#region ICloneable Api
		public object Clone() 
		{
			// MemberwiseClone copies references, so the milestone arrays and additional data are
			// copied separately below to keep the clone's edits away from the original; the survey
			// and cached result stay shared.
			Record clone = (Record) MemberwiseClone();
			clone._mm = new bool?[6];
			for(int mm = 0; mm < clone._mm.Length; mm++)
			{
				clone._mm[mm] = _mm[mm];
			}
			clone._mmIsReported = new bool[6];
			for(int mmir = 0; mmir < clone._mmIsReported.Length; mmir++)
			{
				clone._mmIsReported[mmir] = _mmIsReported[mmir];
			}
			// Copies additional data only when present, leaving a null reference null in the
			// clone.
			if (_additionalData != null) clone._additionalData = (AdditionalData) _additionalData.Clone();
			return clone;
		}
		#endregion

		#region IComparable<Record> implementation.

		/// <summary>
		/// Orders two records by the static SortBy key: a dotted key is resolved by
		/// GetCustomProperyValues, any other key is read as a public property by reflection.
		/// </summary>
		public int CompareTo(Record otherRec)
		{
			// A null other record sorts after this one.
			if(otherRec == null)
				return -1;

			object o1, o2;
			if (SortBy.Contains("."))
				GetCustomProperyValues(otherRec, out o1, out o2);

		    else 
			{
				// Obtain the property object given Sortby.
				PropertyInfo pi = this.GetType().GetProperty(SortBy);

				// Obtain values for both Record objects for this prop.
				o1 = pi.GetValue(this, null);
				o2 = pi.GetValue(otherRec,null);
			}

			// null handling.
			int nullCompare = CompareNull(o1,o2);
			// CompareNull returns -2 only when neither value is null; otherwise its -1, 0 or 1 is
			// the result, which puts null values after non-null ones.
			if (nullCompare > -2) 
				return nullCompare; 
			// Compare by "type" of data.
		
			if (o1 is string) 
				return ((string) o1).CompareTo(o2);

			if (o1 is decimal)
				return ((decimal) o1).CompareTo(o2);

			// A boxed DateTime? is a DateTime or null, and null was handled above, so the single
			// cast covers both checks.
			if (o1 is DateTime || o1 is DateTime?)
				return ((DateTime) o1).CompareTo((DateTime) o2);

			// Enum values are unboxed to int so that flags and genders sort by their numeric
			// value.
			if (o1 is Flag || o1 is Gender || o1 is int)
				return ((int) o1).CompareTo((int) o2);

			if (o1 is bool)
				return ((bool) o1).CompareTo(o2); 
			
			// Any other value type, such as a decimal from a nullable property, reaches this
			// exception.
			throw new NotImplementedException("Cannot sort by this property :" + SortBy);
		}

		#endregion

		#region Public utility methods

		public bool IsFlagged(Indicator ind)
		{
			// The z-score for the indicator comes from the cached result, computed first if
			// obsolete.
			decimal z = AnthroResult.GetZScore(ind);
			// decimal.MinValue counts as flagged, as does any score outside the survey's minimum
			// and maximum bounds, both arrays indexed by the indicator's numeric value.
			return (z == decimal.MinValue || z < _survey.Options.MinZScoreBounds[(int) ind] || z > _survey.Options.MaxZScoreBounds[(int) ind]);
		}

		/// <summary>
		/// The order matters: the combinations of three and then two indicators are tested before
		/// any single one, so each record gets its most specific flag. BMI is flagged only when
		/// nothing else is, and only under the MELVADEX97 references.
		/// </summary>
		public Flag GetFlag()
		{
			// Each IsFlagged call reads the same cached result, so the repeated tests do not
			// recompute it.
			if (IsFlagged(Indicator.Weight4LengthOrHeight) && IsFlagged(Indicator.LengthOrHeight4Age) && IsFlagged(Indicator.Weight4Age))
				return Flag.W4LHZ_LH4AZ_W4AZ; // FlaggedAll

			if (IsFlagged(Indicator.LengthOrHeight4Age) && IsFlagged(Indicator.Weight4Age))
				return Flag.LH4AZ_W4AZ; // Height*Age
			
			if (IsFlagged(Indicator.Weight4LengthOrHeight) && IsFlagged(Indicator.Weight4Age))
				return Flag.W4LHZ_W4AZ; // FlaggedWeight*Age
			
			if (IsFlagged(Indicator.Weight4LengthOrHeight) && IsFlagged(Indicator.LengthOrHeight4Age))
				return Flag.W4LHZ_LH4AZ; // FlaggedWeight*Height
			
			if (IsFlagged(Indicator.Weight4Age))
				return Flag.W4AZ; // FlaggedWeight4Age
			
			if (IsFlagged(Indicator.LengthOrHeight4Age))
				return Flag.LH4AZ; // FlaggedHeight4Age
			
			if (IsFlagged(Indicator.Weight4LengthOrHeight))
				return Flag.W4LHZ; // FlaggedWeight4Height
			
			// Under other standards a record flagged only on BMI-for-age falls through to
			// Flag.None.
			if (IsFlagged(Indicator.BMI4Age) && AnthroComputation.NSCurrentStandards == AnthroMode.MELVADEX)
				return Flag.BMI4AZ; // Flagged only in BMI.
			
			return Flag.None;
		}

		public bool? GetMMValue(MotorMilestone m)
		{
			// The milestone's numeric value indexes the six-element array, so it must lie from 0
			// to 5.
			return _mm[(int) m];
		}

		public void SetMMValue(MotorMilestone m, bool? value)
		{
			// Changing a milestone marks the record modified but leaves the anthropometric result
			// cached.
			_mm[(int) m] = value;
			SetModified();
		}

		public bool GetMMIsReportedValue(MotorMilestone m)
		{
			return _mmIsReported[(int) m];
		}

		public void SetMMIsReportedValue(MotorMilestone m, bool value)
		{
			_mmIsReported[(int) m] = value;
			SetModified();
		}

		/// <summary>
		/// Lets callers force a recomputation, for instance after the current standards change,
		/// since AnthroResult does not watch them.
		/// </summary>
		public void SetObsolete() { _anthroResultIsObsolete = true; }

		/// <summary>
		/// Stamps audit fields in memory without touching the database; ApplyDataChanges later
		/// keeps the creator set here.
		/// </summary>
		public void SoftSave()
		{
			switch (State)
			{
				case DataState.Added:
					// Unlike ApplyDataChanges, this overwrites any creator already stored.
					_createdBy = Global.CurrentUser.UserName;
					_lastUpdatedAt = DateTime.Now;
					break;
				case DataState.Updated:
					_lastUpdatedBy = Global.CurrentUser.UserName;
					_lastUpdatedAt = DateTime.Now;
					break;
			}
			return;
		}

		public void SetCreatedByImport(string userName)
		{
			// A null name leaves the existing creator unchanged.
			if (userName != null) _createdBy = userName;
		}

		public decimal? GetAgeInDays()
		{
			// A stored age is returned unchanged before any calculation from dates.
			if (_age != null) return _age;
			// Without a stored age, both dates are needed; if either is missing the result is
			// null.
			if (_date != null && _dateOfBirth != null) 
				return (decimal) AnthroComputation.GetAgeInDays((DateTime) _dateOfBirth, (DateTime) _date);

			return null;
		}

		public decimal? GetBMI()
		{
			// BMI needs both weight and height; otherwise null is returned.
			if (_weight != null && _height != null)
			{
				// A record with oedema gets no BMI; null oedema is treated as absent.
				if (_hasOedema == false || _hasOedema == null)
				{
					decimal adjHeight;
					decimal? age = GetAgeInDays();
					// With a known age, the height is adjusted for the age and the recumbent
					// setting; without one, the raw height is used.
					if (age != null) adjHeight = AnthroComputation.GetAdjustedLengthOrHeight(age.Value, _height.Value, _isRecumbent);
					else adjHeight = _height.Value;

					// The exact BMI is rounded to one decimal place.
					return AnthroComputation.Round(
						AnthroComputation.ComputeExactBMI(_weight.Value,adjHeight)
						,1);
				}
			}
			return null;
		}

		public void GetCustomProperyValues(Record otherRec, out object o1, out object o2)
		{
			// Splits keys such as "AnthroResult.X", "MM.n" or "AdditionalData.Section.Variable";
			// the first part picks the case below and the rest names the value.
			string [] customSortVars = SortBy.Split(".".ToCharArray(),StringSplitOptions.RemoveEmptyEntries);
		
			// o1 and o2 set to null by default.
			o1 = null;
			o2 = null;

			// Get quantities based on Category - Custom Sort variable type
			switch (customSortVars[0])
			{
				// A stored age is preferred; otherwise the age in days from the dates is used;
				// both are rounded to whole numbers so close ages compare equal.
				case "Age":
					decimal? age = Age;
					if (age != null) o1 = AnthroComputation.Round(Age.Value,0);
					else 
					{
						decimal? o1nval = GetAgeInDays();
						if (o1nval != null) o1 = AnthroComputation.Round(o1nval.Value,0);
					}
					decimal? oage = otherRec.Age;
					if (oage != null) o2 = AnthroComputation.Round(otherRec.Age.Value,0);
					else
					{
						decimal? o2nval = otherRec.GetAgeInDays();
						if (o2nval != null) o2 = AnthroComputation.Round(o2nval.Value,0);
					} 
					return;
				case "AnthroResult":
					// The second part must name a public field of the result type; it is read from
					// both records' results, computing them first if obsolete.
					FieldInfo fi = AnthroResult.GetType().GetField(customSortVars[1]);
					o1 = fi.GetValue(AnthroResult);
					o2 = fi.GetValue(otherRec.AnthroResult);
					return;
				case "MM":
					// "MM.3", for example, reads MM3 and MM3IsReported and combines each record's
					// pair into one code with Motor.MMToPhaseICode.
					string prop = "MM" + customSortVars[1];
					string repprop = prop + "IsReported";
					PropertyInfo pi1 = this.GetType().GetProperty(prop);
					PropertyInfo pi1rep = this.GetType().GetProperty(repprop);
					o1 = Motor.MMToPhaseICode((bool?) pi1.GetValue(this, null),(bool) pi1rep.GetValue(this,null));
					o2 = Motor.MMToPhaseICode((bool?) pi1.GetValue(otherRec, null),(bool) pi1rep.GetValue(otherRec,null));
					return;
				case "AdditionalData":
					// A missing section or variable leaves that side null, which CompareNull then
					// places last.
					Section s = AdditionalData.FindSection(customSortVars[1]);
					if (s != null)
					{
						Variable v = s.FindVariable(customSortVars[2]);
						if (v != null)
						{
							// Text values compare as strings, dates as short date strings or an
							// empty string when unset, and any other variable is treated as a Num
							// giving a decimal or null.
							if (v is Text) o1 = ((Text) v).Value;
							else if (v is BLL.Core.Data.Date) 
								o1 = (((BLL.Core.Data.Date) v).Value != null) ? 
									((BLL.Core.Data.Date) v).Value.Value.ToShortDateString() : string.Empty;
							else 
							{
								decimal? num1 = ((BLL.Core.Data.Num) v).Value;
								if (num1 != null) o1 = ((BLL.Core.Data.Num) v).Value.Value;
								else o1 = null;
							}
						}
					}
					// The same lookup runs on the other record so both values come from the same
					// section and variable.
					s = otherRec.AdditionalData.FindSection(customSortVars[1]);
					if (s != null)
					{
						Variable v = s.FindVariable(customSortVars[2]);
						if (v != null) 
						{
							if (v is Text) o2 = ((Text) v).Value;
							else if (v is BLL.Core.Data.Date) 
								o2 = (((BLL.Core.Data.Date) v).Value != null) ? 
									((BLL.Core.Data.Date) v).Value.Value.ToShortDateString() : string.Empty;
							else 
							{
								decimal? num2 = ((BLL.Core.Data.Num) v).Value;
								if (num2 != null) o2 = ((BLL.Core.Data.Num) v).Value.Value;
								else o2 = null;
							}
						}
					}
					break;
				default:
					// Any other first part, for example a misspelled category, throws.
					throw new NotImplementedException("Unknown Custom property to sort !" + SortBy);
			}
		}
		#endregion

		#region Public static utility methods
		/// <summary>
		/// Returns -2, a value outside -1 to 1, to mean neither argument is null and a real
		/// comparison is still needed.
		/// </summary>
		private static int CompareNull(object o1,object o2)
		{
			if (o1 == null && o2 == null) return 0;

			if (o1 == null) return 1;

			if (o2 == null) return -1;

			return -2;		
		}

		/// <summary>
		/// Loads data from the datarow into the variables given (which are assumed to be of the correct type).
		/// </summary>
		private static void LoadFieldsFromDataRow(
			DataRow dr, 
			ref int recordID,
			ref DateTime? date,
			ref int? cluster,
			ref int? team,
			ref int? displayID,
			ref int? household,
			ref decimal weightingFactor,
			ref string firstName,
			ref string lastName,
			ref DateTime? dateOfBirth,
			ref bool dateOfBirthIsApprox,
			ref decimal? age,
			ref Gender sex,
			ref decimal? weight,
			ref decimal? height,
			ref bool isRecumbent,
			ref bool? hasOedema,
			ref decimal? hc,
			ref decimal? muac,
			ref decimal? tsf,
			ref decimal? ssf,
			ref bool?[] mm,
			ref bool[] mmIsReported,
			ref string notes,
			ref AdditionalData additionalData,
			ref string createdBy,
			ref string lastUpdatedBy,
			ref DateTime lastUpdatedAt,
			ref string district,
			ref string province,
			ref string addressState,
			ref string country,
			ref string sALBLevel1,
			ref string sALBLevel2)
		{
			// Columns read with a direct cast must not be DBNull, or the cast throws; nullable
			// columns go through the DBHelper conversions instead.
			recordID = (int) dr["RecordID"];
			date = DAL.DBHelper.GetNullableDateTime(dr["Date"]);
			cluster = DAL.DBHelper.GetNullableInt(dr["Cluster"]);
			team = DAL.DBHelper.GetNullableInt(dr["Team"]);
			displayID = DAL.DBHelper.GetNullableInt(dr["DisplayID"]);
			household = DAL.DBHelper.GetNullableInt(dr["Household"]);
			weightingFactor = Convert.ToDecimal(dr["WeightingFactor"]);
			firstName = DAL.DBHelper.GetNullableString(dr["FirstName"]);
			lastName = DAL.DBHelper.GetNullableString(dr["LastName"]);
			dateOfBirth = DAL.DBHelper.GetNullableDateTime(dr["DateOfBirth"]);
			dateOfBirthIsApprox = (bool) dr["DateOfBirthIsApprox"];
			age = DAL.DBHelper.GetNullableDecimal(dr["Age"]);
			sex = Global.BoolToGender((bool) dr["Sex"]);
			weight = DAL.DBHelper.GetNullableDecimal(dr["Weight"]);
			height = DAL.DBHelper.GetNullableDecimal(dr["Height"]);
			isRecumbent = (bool) dr["IsRecumbent"];
			hasOedema = DAL.DBHelper.GetNullableBool(dr["HasOedema"]);
			hc = DAL.DBHelper.GetNullableDecimal(dr["HC"]);
			muac = DAL.DBHelper.GetNullableDecimal(dr["MUAC"]);
			tsf = DAL.DBHelper.GetNullableDecimal(dr["TSF"]);
			ssf = DAL.DBHelper.GetNullableDecimal(dr["SSF"]);
			// The database stores the six milestones in separate MM1 to MM6 columns, mapped to
			// indexes 0 to 5.
			mm[0] = DAL.DBHelper.GetNullableBool(dr["MM1"]);
			mm[1] = DAL.DBHelper.GetNullableBool(dr["MM2"]);
			mm[2] = DAL.DBHelper.GetNullableBool(dr["MM3"]);
			mm[3] = DAL.DBHelper.GetNullableBool(dr["MM4"]);
			mm[4] = DAL.DBHelper.GetNullableBool(dr["MM5"]);
			mm[5] = DAL.DBHelper.GetNullableBool(dr["MM6"]);
			mmIsReported[0] = (bool) dr["MM1IsReported"];
			mmIsReported[1] = (bool) dr["MM2IsReported"];
			mmIsReported[2] = (bool) dr["MM3IsReported"];
			mmIsReported[3] = (bool) dr["MM4IsReported"];
			mmIsReported[4] = (bool) dr["MM5IsReported"];
			mmIsReported[5] = (bool) dr["MM6IsReported"];
			notes = DAL.DBHelper.GetNullableString(dr["Notes"]);
			// Additional data is rebuilt from its XML text, which may be null.
			additionalData = new AdditionalData(DAL.DBHelper.GetNullableString(dr["AdditionalData"]));
			createdBy = (string) dr["CreatedBy"];
			lastUpdatedBy = DAL.DBHelper.GetNullableString(dr["LastUpdatedBy"]);
			lastUpdatedAt = (DateTime) dr["LastUpdatedAt"];
			district = DAL.DBHelper.GetNullableString(dr["District"]);
			province = DAL.DBHelper.GetNullableString(dr["Province"]);
			// The State column fills the address state field.
			addressState = DAL.DBHelper.GetNullableString(dr["State"]);
			country = DAL.DBHelper.GetNullableString(dr["Country"]);
			sALBLevel1 = DAL.DBHelper.GetNullableString(dr["SALBLevel1"]);
			sALBLevel2 = DAL.DBHelper.GetNullableString(dr["SALBLevel2"]);
		}
		
		/// <summary>
		/// Gets the complete list of Survey Records given a Survey Object. RecordList.RecordsTable not filled by this function.
		/// </summary>
		public static BaseDataList<Record> GetRecordsForSurvey(Survey survey)
		{
			BaseDataList<Record> recordset = new BaseDataList<Record>();
			// Every row of the survey's record list becomes a Record built by the private
			// constructor, so all of them start as Unchanged.
			DataTable dt = DAL.Core.Records.GetList(survey.SurveyID);

			foreach (DataRow dr in dt.Rows)
			{
				recordset.Add(new Record(survey, dr));
			}
			return recordset;
		}

		/// <summary>
		/// Shared by every Record: it must hold a property name or a dotted key before sorting, and
		/// changing it changes the order for all later comparisons.
		/// </summary>
		public static string SortBy;
		#endregion
	}
}
