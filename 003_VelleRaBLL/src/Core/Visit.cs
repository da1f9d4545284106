/*
 * Business object for one visit of a child, keyed by the child's ID and the visit date, holding
 * body measurements, six nullable motor-milestone flags, notes and extra data. The public
 * constructor creates a visit in the Added state, and GetVisitsForChild builds Unchanged visits
 * from database rows. Setters mark the object modified, and ApplyDataChanges writes it through
 * Visits.Add, Update or Delete inside the caller's transaction according to that state.
 * Measurement setters also raise a flag that makes AnthroResult recompute from the current fields.
 * Age and BMI are derived from the child's date of birth and the visit date.
 */
using System;
using System.Data;
using VelleRa.BLL.Core.Data;
using VelleRa.DAL;
using VelleRa.BLL.Tools;
using VelleRa.DAL.Core;

namespace VelleRa.BLL.Core
{
    public class Visit : BaseBusinessObject, ICloneable
	{
		/// <summary>
		/// Owning child; supplies ChildID for the database key and DateOfBirth and Sex for the
		/// computed values.
		/// </summary>
		private Child _child;
		private DateTime _date;
		private decimal? _weight;
		private decimal? _height;
		private bool _isRecumbent;
		private bool _hasOedema;
		private decimal? _hc;
		private decimal? _muac;
		private decimal? _tsf;
		private decimal? _ssf;
		/// <summary>
		/// Six slots indexed by (int)MotorMilestone, stored in database columns MM1 to MM6; null
		/// means no value recorded.
		/// </summary>
		private bool?[] _mm;
		private string _notes;
		private AdditionalData _additionalData;
		private string _createdBy;
		private string _lastUpdatedBy;
		private DateTime _lastUpdatedAt;

		private AnthropometricResult _anthroResult;
		/// <summary>
		/// Starts true so the first read of AnthroResult computes a result.
		/// </summary>
		private bool _anthroResultIsObsolete = true;

		/// <summary>
		/// Constructor for a new visit.
		/// </summary>
		public Visit(Child child)
		{
			_child = child;
			_date = DateTime.Today;
			_weight = null;
			_height = null;
			_isRecumbent = false;
			_hasOedema = false;
			_hc = null;
			_muac = null;
			_tsf = null;
			_ssf = null;
			_mm = new bool?[6];
			for (int i = 0; i < _mm.Length; i++)
				_mm[i] = null;
			_notes = null;
			_additionalData = null;
			_createdBy = null;
			_lastUpdatedBy = null;
			// Stays at this marker until ApplyDataChanges or SoftSave stamps a real time.
			_lastUpdatedAt = Global.UNDEFINEDDATE;
			state = DataState.Added;
		}

		/// <summary>
		/// Used only by GetVisitsForChild; _mm must be allocated first because the loader writes
		/// into the existing array's elements.
		/// </summary>
		private Visit(Child child, DataRow dr)
		{
			_child = child;
			_mm = new bool?[6];
			LoadFieldsFromDataRow(dr, out _date, out _weight, out _height, out _isRecumbent, out _hasOedema, out _hc, out _muac, out _tsf, out _ssf,
				ref _mm, out _notes, out _additionalData, out _createdBy, out _lastUpdatedBy, out _lastUpdatedAt);
			// The fields now match the stored row, so nothing is pending.
			state = DataState.Unchanged;
		}

		/// <summary>
		/// Retrieves the childID.
		/// </summary>
		public int ChildID
		{
			get { return _child.ChildID; }
		}

		/// <summary>
		/// Retrieves and sets the visit date.
		/// The date can only be set for new visits, otherwise an exception is raised.
		/// </summary>
		public DateTime Date
		{
			get { return _date; }
			set
			{
				// The date is part of the key that Update and Delete use, so changing it on a
				// stored visit would aim those calls at another row; value.Date drops the time
				// part, e.g. 14:30 on a day becomes midnight of that day.
				if (State != DataState.Added)
					throw new InvalidOperationException("The data of a visit can only be set for new visits.");
				_date = value.Date;
			}
		}

		public decimal? Weight
		{
			get { return _weight; }
			set
			{
				// Only a real change, including null to a value or back, marks the visit modified
				// and the result obsolete, so assigning the same value again leaves the state as
				// it was.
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

		public bool HasOedema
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
			get { return _mm[0]; }
		}

		public bool? MM2
		{
			get { return _mm[1]; }
		}

		public bool? MM3
		{
			get { return _mm[2]; }
		}

		public bool? MM4
		{
			get { return _mm[3]; }
		}

		public bool? MM5
		{
			get { return _mm[4]; }
		}

		public bool? MM6
		{
			get { return _mm[5]; }
		}

		public string Notes
		{
			get { return _notes; }
			set
			{
				// Unlike the measurement setters this marks modified even when the value is
				// unchanged, and does not affect the computed result.
				_notes = value;
				SetModified();
			}
		}

		public AdditionalData AdditionalData
		{
			get { return _additionalData; }
			set
			{
				_additionalData = value;
				SetModified();
			}
		}

		public string CreatedBy
		{
			get { return _createdBy; }
		}

		public string LastUpdatedBy
		{
			get { return _lastUpdatedBy; }
		}

		public DateTime LastUpdatedAt
		{
			get { return _lastUpdatedAt; }
		}

		#region Computed fields

		public int? AgeInDays
		{
			get
			{
				// Without a date of birth no age can be computed.
				if (_child.DateOfBirth.HasValue)
					return AnthroComputation.GetAgeInDays(_child.DateOfBirth.Value, _date);
				else
					return null;
			}
		}
		public AnthropometricResult AnthroResult
		{
			get
			{
				// Recomputed from the child's data and every current measurement against
				// IACurrentStandards.
				if (_anthroResultIsObsolete)
					_anthroResult = AnthroComputation.GetAnthroResult(_child.DateOfBirth, _date, _child.Sex, _weight, _height, _isRecumbent, _hasOedema, _hc, _muac, _tsf, _ssf, AnthroComputation.IACurrentStandards);
				return _anthroResult;
			}
		}

		#endregion


		public override void ApplyDataChanges(IDbTransaction trx)
		{
			// Unchanged visits fall through every case, so nothing is written, but the state is
			// still reset below.
			switch (State)
			{
                case DataState.Added:
                    // A user name set earlier by SetCreatedByImport or SoftSave is kept; only an
                    // empty value falls back to the current user, which must be set or this
                    // throws.
                    if (_createdBy == null)
                        _createdBy = Global.CurrentUser.UserName;
                    _lastUpdatedAt = DateTime.Now;
                    // Extra data is stored as its XML text, or as null when there is none.
                    Visits.Add(trx, _child.ChildID, _date, _weight, _height, _isRecumbent, _hasOedema, _hc, _muac, _tsf, _ssf, _mm[0], _mm[1], _mm[2], _mm[3], _mm[4], _mm[5], _notes, _additionalData == null ? null : _additionalData.GetXML(), _createdBy, _lastUpdatedAt);
					break;
				case DataState.Updated:
					// An update stamps LastUpdatedBy and leaves CreatedBy as loaded.
					_lastUpdatedBy = Global.CurrentUser.UserName;
					_lastUpdatedAt = DateTime.Now;
					Visits.Update(trx, _child.ChildID, _date, _weight, _height, _isRecumbent, _hasOedema, _hc, _muac, _tsf, _ssf, _mm[0], _mm[1], _mm[2], _mm[3], _mm[4], _mm[5], _notes, _additionalData == null ? null : _additionalData.GetXML(), _lastUpdatedBy, _lastUpdatedAt);
					break;
				case DataState.Deleted:
					Visits.Delete(trx, _child.ChildID, _date);
					break;
			}
			// Runs after every case, so a second call without new changes writes nothing.
			state = DataState.Unchanged;
		}

		protected override void LoadFromDatabase()
		{
			// Re-reads the row by child ID and current date and throws when none exists.
			DataTable dt = Visits.Get(_child.ChildID, _date);
			if (dt.Rows.Count == 0)
				throw new ArgumentException("No visit exists for the given child and date.");
			LoadFieldsFromDataRow(dt.Rows[0], out _date, out _weight, out _height, out _isRecumbent, out _hasOedema, out _hc, out _muac, out _tsf, out _ssf,
				ref _mm, out _notes, out _additionalData, out _createdBy, out _lastUpdatedBy, out _lastUpdatedAt);
		}

		public object Clone()
		{
			// MemberwiseClone shares reference fields, so the milestone array and extra data are
			// copied below to keep edits to the clone away from the original; the child stays
			// shared.
			Visit v = (Visit)this.MemberwiseClone();

			v._mm = new bool?[6];
			for (int i = 0; i < _mm.Length; i++)
				v._mm[i] = this._mm[i];
			if (_additionalData != null)
				v._additionalData = (AdditionalData)_additionalData.Clone();

			return v;
		}

		public bool? GetMMValue(MotorMilestone m)
		{
			// The enum value is the array index, so a value outside 0 to 5 throws
			// IndexOutOfRangeException.
			return _mm[(int)m];
		}

		public void SetMMValue(MotorMilestone m, bool? value)
		{
			// Always marks modified, with no equality check, and leaves the computed result flag
			// alone.
			_mm[(int)m] = value;
			SetModified();
		}

		/// <summary>
		/// Stamps the current user and time on pending changes without saving them.
		/// </summary>
		public void SoftSave()
		{
			// Unlike ApplyDataChanges, an Added visit always gets the current user as creator
			// here, overwriting any import name; Deleted and Unchanged visits are not touched.
			switch (State)
			{
                case DataState.Added:
                    _createdBy = Global.CurrentUser.UserName;
                    _lastUpdatedAt = DateTime.Now;
                    break;
				case DataState.Updated:
					_lastUpdatedBy = Global.CurrentUser.UserName;
					_lastUpdatedAt = DateTime.Now;
					break;
			}
		}

		public void SetObsolete()
		{
			// Forces recomputation after changes no setter here notices, such as to the child's
			// date of birth or sex.
			_anthroResultIsObsolete = true;
		}

		public void SetCreatedByImport(string userName)
		{
			// A null name is ignored, keeping the existing creator.
			if (userName != null)
				_createdBy = userName;
		}

		#region Computed fields

		public int? GetAgeInDays()
		{
			if (_child.DateOfBirth.HasValue)
				return AnthroComputation.GetAgeInDays(_child.DateOfBirth.Value, _date);
			else
				return null;
		}

		public decimal? GetAgeInMonths()
		{
			if (_child.DateOfBirth.HasValue)
				return AnthroComputation.GetAgeInMonths(_child.DateOfBirth.Value, _date);
			else
				return null;
		}

		public decimal? GetBMI()
		{
			// BMI needs both weight and height and is withheld when oedema is recorded.
			if (_weight.HasValue && _height.HasValue && !_hasOedema)
			{
			    decimal height;
			    // With a known age the measured height is adjusted for age and for whether it was
			    // taken lying down; otherwise the raw height is used, and the BMI is rounded to
			    // one decimal place.
			    if (_child.DateOfBirth.HasValue)
			        height = AnthroComputation.GetAdjustedLengthOrHeight(AnthroComputation.GetAgeInDays(_child.DateOfBirth.Value, _date), _height.Value, _isRecumbent);
			    else
			        height = _height.Value;
                return AnthroComputation.Round(AnthroComputation.ComputeExactBMI(_weight.Value, height), 1);
            }
			else
				return null;
		}

		#endregion

		/// <summary>
		/// Each row becomes an Unchanged visit; a child with no rows yields an empty list.
		/// </summary>
		public static BaseDataList<Visit> GetVisitsForChild(Child child)
		{
			BaseDataList<Visit> visitList = new BaseDataList<Visit>();
			DataTable dt = Visits.GetList(child.ChildID);
			foreach (DataRow dr in dt.Rows)
				visitList.Add(new Visit(child, dr));
			return visitList;
		}

		/// <summary>
		/// Nullable columns go through DBHelper, while IsRecumbent, HasOedema, CreatedBy and
		/// LastUpdatedAt are cast directly, so a DBNull in any of those throws
		/// InvalidCastException.
		/// </summary>
		private static void LoadFieldsFromDataRow(DataRow dr, out DateTime date, out decimal? weight, out decimal? height, out bool isRecumbent, out bool hasOedema,
			out decimal? hc, out decimal? muac, out decimal? tsf, out decimal? ssf, ref bool?[] mm, out string notes,
			out AdditionalData additionalData, out string createdBy, out string lastUpdatedBy, out DateTime lastUpdatedAt)
		{
			date = (DateTime)dr["date"];
			weight = DBHelper.GetNullableDecimal(dr["Weight"]);
			height = DBHelper.GetNullableDecimal(dr["Height"]);
			isRecumbent = (bool)dr["IsRecumbent"];
			hasOedema = (bool)dr["HasOedema"];
			hc = DBHelper.GetNullableDecimal(dr["HC"]);
			muac = DBHelper.GetNullableDecimal(dr["MUAC"]);
			tsf = DBHelper.GetNullableDecimal(dr["TSF"]);
			ssf = DBHelper.GetNullableDecimal(dr["SSF"]);
			mm[0] = DBHelper.GetNullableBool(dr["MM1"]);
			mm[1] = DBHelper.GetNullableBool(dr["MM2"]);
			mm[2] = DBHelper.GetNullableBool(dr["MM3"]);
			mm[3] = DBHelper.GetNullableBool(dr["MM4"]);
			mm[4] = DBHelper.GetNullableBool(dr["MM5"]);
			mm[5] = DBHelper.GetNullableBool(dr["MM6"]);
			notes = DBHelper.GetNullableString(dr["Notes"]);
			// Extra data is rebuilt from its stored XML string.
			additionalData = dr["AdditionalData"] == DBNull.Value ? null : new AdditionalData((string)dr["AdditionalData"]);
			createdBy = (string)dr["CreatedBy"];
			lastUpdatedBy = DBHelper.GetNullableString(dr["LastUpdatedBy"]);
			lastUpdatedAt = (DateTime)dr["LastUpdatedAt"];
		}
	}
}
