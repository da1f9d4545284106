/*
 * Defines two data holders: a struct carrying one child's measurements with a z-score and
 * percentile per Indicator, and the User business object. AnthropometricResult offers resets that
 * mark age-based or length/height-based outputs unknown, plus switch-based lookups by Indicator.
 * User tracks a data state: the public constructor marks it Added, and rows loaded from the
 * database start Unchanged. ApplyDataChanges writes an insert, update or delete through the
 * caller's transaction according to that state, then resets it to Unchanged. Passwords pass
 * through Cypher.Decrypt when loaded and Cypher.Encrypt when written.
 */
using System;
using System.Collections.Generic;
using System.Data;

using VelleRa.BLL.Tools;
using VelleRa.DAL;
using DALI = VelleRa.DAL.Core;

namespace VelleRa.BLL.Core
{
    /// <summary>
    /// One child's measurements with their z-scores and percentiles. Output fields use Global.DECIMALNaN to
    /// mean undefined, and AgeInDays uses -1 to mean unknown age.
    /// </summary>
    public struct AnthropometricResult
    {
        //Input
        public decimal Weight;
        /// <summary>
        /// SetLengthOrHeightUnknown sets this to -2000.
        /// </summary>
        public decimal LengthOrHeight;
        public decimal LengthOrHeightAdjusted;
        public bool IsLength;
        public decimal AgeInDays;
        public Gender Sex;
        //----------------------------
        //HC, TSF and SSF are not adjusted, it's just informational
        public decimal HC;
        public decimal MUAC;
        public decimal TSF;
        public decimal SSF;
        //----------------------------
        //Output - All of the following: Global.DECIMALNaN if undefined
        public decimal ZW4LH;
        public decimal ZW4A;
        public decimal ZLH4A;
        public decimal ZBMI4A;
        public decimal ZHC4A;
        public decimal ZMUAC4A;
        public decimal ZTSF4A;
        public decimal ZSSF4A;
        //-----------------------------
        public decimal PW4LH;
        public decimal PW4A;
        public decimal PLH4A;
        public decimal PBMI4A;
        public decimal PHC4A;
        public decimal PMUAC4A;
        public decimal PTSF4A;
        public decimal PSSF4A;

        // sets all parameters except sex and length/height to unknown
        public void SetAgeUnknown()
        {
            AgeInDays = -1; // this is the special 'unknown' value
            // Every age-based z-score and percentile is cleared; ZW4LH and PW4LH keep their
            // values, as do all measurement inputs.
            ZW4A = Global.DECIMALNaN;
            ZLH4A = Global.DECIMALNaN;
            ZBMI4A = Global.DECIMALNaN;
            ZHC4A = Global.DECIMALNaN;
            ZMUAC4A = Global.DECIMALNaN;
            ZTSF4A = Global.DECIMALNaN;
            ZSSF4A = Global.DECIMALNaN;            
            PW4A = Global.DECIMALNaN;
            PLH4A = Global.DECIMALNaN;
            PBMI4A = Global.DECIMALNaN;
            PHC4A = Global.DECIMALNaN;
            PMUAC4A = Global.DECIMALNaN;
            PTSF4A = Global.DECIMALNaN;
            PSSF4A = Global.DECIMALNaN;
        }

        // sets those parameters that depent on the length/height to unknown
        public void SetLengthOrHeightUnknown()
        {
            // -2000 is the unknown sentinel. Only the weight-for-length/height outputs are
            // cleared; ZLH4A, ZBMI4A, their percentiles and LengthOrHeightAdjusted keep their
            // values.
            LengthOrHeight = -2000;
            ZW4LH = Global.DECIMALNaN;
            PW4LH = Global.DECIMALNaN;
        }

        /// <summary>
        /// Returns the stored z-score, which may be Global.DECIMALNaN; any value outside the eight Indicator
        /// members throws.
        /// </summary>
        public decimal GetZScore(Indicator ind)
        {
            switch (ind)
            {
                case Indicator.Weight4LengthOrHeight:
                    return ZW4LH;
                case Indicator.Weight4Age:
                    return ZW4A;
                case Indicator.LengthOrHeight4Age:
                    return ZLH4A;
                case Indicator.BMI4Age:
                    return ZBMI4A;
                case Indicator.HC4Age:
                    return ZHC4A;
                case Indicator.MUAC4Age:
                    return ZMUAC4A;
                case Indicator.TSF4Age:
                    return ZTSF4A;
                case Indicator.SSF4Age:
                    return ZSSF4A;
                default:
                    throw new ArgumentOutOfRangeException("This indicator has not been implemented.");
            }
        }

        /// <summary>
        /// Percentile counterpart of GetZScore with the same case-to-field mapping; a stored
        /// Global.DECIMALNaN is returned as is.
        /// </summary>
        public decimal GetPercentile(Indicator ind)
        {
            switch (ind)
            {
                case Indicator.Weight4LengthOrHeight:
                    return PW4LH;
                case Indicator.Weight4Age:
                    return PW4A;
                case Indicator.LengthOrHeight4Age:
                    return PLH4A;
                case Indicator.BMI4Age:
                    return PBMI4A;
                case Indicator.HC4Age:
                    return PHC4A;
                case Indicator.MUAC4Age:
                    return PMUAC4A;
                case Indicator.TSF4Age:
                    return PTSF4A;
                case Indicator.SSF4Age:
                    return PSSF4A;
                default:
                    throw new ArgumentOutOfRangeException("This indicator has not been implemented.");
            }
        }
    }

    /// <summary>
    /// Login account persisted through DALI.Users. Property setters call SetModified, and
    /// ApplyDataChanges acts on State.
    /// </summary>
    public class User : BaseBusinessObject
    {
        /// <summary>
        /// Limit used only by the UserName getter to shorten the displayed name.
        /// </summary>
        private const int _USERNAME_MAXLENGTH = 20;
        private int _userID;
        private string _userName;
        private string _password;
        private UserRole _role;
        private string _notes;
        private string _createdBy;
        private string _lastUpdatedBy;
        private DateTime _lastUpdatedAt;

        #region Constructors
        public User()
        {
            // int.MinValue marks a user not yet saved; ApplyDataChanges replaces it with the ID
            // returned by DALI.Users.Add.
            this._userID = int.MinValue;
            _userName = string.Empty;
            _password = string.Empty;
            _role = UserRole.Undefined;
            _notes = null;
            _createdBy = null;
            _lastUpdatedBy = null;
            _lastUpdatedAt = Global.UNDEFINEDDATE;
            // A new user starts as Added, so its first ApplyDataChanges inserts it.
            base.state = BaseBusinessObject.DataState.Added;
        }
        private User(DataRow dr)
        {
            LoadFieldsFromDataRow(dr, ref _userID, ref _userName, ref _password, ref _role, ref _notes, ref _createdBy, ref _lastUpdatedBy, ref _lastUpdatedAt);
            // Rows read from the database start as Unchanged.
            base.state = BaseBusinessObject.DataState.Unchanged;
        }
        /// <summary>
        /// Builds an in-memory user with only a name and role, no ID and state Unchanged;
        /// ApplyDataChanges in that state makes no database call.
        /// </summary>
        private User(string userName, UserRole role)
        {
            this._userID = int.MinValue;
            _userName = userName;
            _password = string.Empty;
            _role = role;
            _notes = null;
            _createdBy = null;
            _lastUpdatedBy = null;
            _lastUpdatedAt = Global.UNDEFINEDDATE;
            base.state = BaseBusinessObject.DataState.Unchanged;
        }
        #endregion

        #region Properties
        public int UserID
        {
            get { return _userID; }
        }
        public string UserName
        {
            get
            {
                // A longer name is shown as an ellipsis plus its last 19 characters. Example: a
                // 25-character name takes Substring(6), characters 6 to 24, for 20 characters in
                // all. The field keeps the full name, and the full name is what gets saved.
                if (_userName.Length > _USERNAME_MAXLENGTH)
                {
                    return "…" + _userName.Substring(_userName.Length - _USERNAME_MAXLENGTH + 1);
                }
                return _userName;
            }
            set { _userName = value; SetModified(); }
        }
        public string Password
        {
            get { return _password; }
            set { _password = value; SetModified(); }
        }
        public UserRole Role
        {
            get { return _role; }
            set { _role = value; SetModified(); }
        }
        public string Notes
        {
            get { return _notes; }
            set { _notes = value; SetModified(); }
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
        #endregion

        #region Instance Methods - Required Overrides
        /// <summary>
        /// Writes the pending change through the given transaction and does not commit it. Added
        /// and Updated read Global.CurrentUser.UserName, so a current user must be set. The audit
        /// field and timestamp change in memory before the DAL call, so if that call throws they
        /// stay changed while State keeps its old value. A state with no case, such as Unchanged,
        /// makes no call.
        /// </summary>
        public override void ApplyDataChanges(IDbTransaction trx)
        {
            switch (State)
            {
                case BaseBusinessObject.DataState.Added:
                    this._createdBy = Global.CurrentUser.UserName;
                    this._lastUpdatedAt = DateTime.Now;
                    // The ID returned by the insert becomes this user's ID, so later updates and
                    // deletes target that row.
                    this._userID = DALI.Users.Add(trx, _userName, Cypher.Encrypt(_password), (int)_role, _notes, _createdBy, _lastUpdatedAt);
                    break;
                case BaseBusinessObject.DataState.Updated:
                    this._lastUpdatedBy = Global.CurrentUser.UserName;
                    this._lastUpdatedAt = DateTime.Now;
                    DALI.Users.Update(trx, _userID, _userName, Cypher.Encrypt(_password), (int)_role, _notes, _lastUpdatedBy, _lastUpdatedAt);
                    break;
                case BaseBusinessObject.DataState.Deleted:
                    DALI.Users.Delete(trx, this._userID);
                    break;
            }
            // Reset on every path, Deleted included, so a repeated call makes no database call.
            state = DataState.Unchanged;
        }
        /// <summary>
        /// Reloads all fields from the row with this user's ID and throws ArgumentException if
        /// there is none; State is not changed here.
        /// </summary>
        protected override void LoadFromDatabase()
        {
            DataTable dt = DALI.Users.Get(this._userID);
            if (dt.Rows.Count == 0) throw new ArgumentException("No user exists with the given ID.");
            LoadFieldsFromDataRow(dt.Rows[0], ref _userID, ref _userName, ref _password, ref _role, ref _notes, ref _createdBy, ref _lastUpdatedBy, ref _lastUpdatedAt);
        }
        #endregion

        #region List retrieval and searching methods
        public static BaseDataList<User> GetAllUsers()
        {
            BaseDataList<User> ret = new BaseDataList<User>();
            DataTable dt = DALI.Users.GetList();
            foreach (DataRow dr in dt.Rows)
            {
                // Each row becomes a user in state Unchanged through the private DataRow
                // constructor.
                ret.Add(new User(dr));
            }
            return ret;
        }
        #endregion

        #region Methods related to login
        /// <summary>
        /// Gives callers a user built from a name and role alone, without loading anything from the
        /// database.
        /// </summary>
        public static User CreateDummyUser(string userName, UserRole role)
        {
            return new User(userName, role);
        }
        public static bool DoesUserNameExist(string userName)
        {
            return DALI.Users.DoesUserNameExist(userName);
        }
        #endregion

        #region Helper methods
        /// <summary>
        /// Row mapping shared by the DataRow constructor and LoadFromDatabase, writing straight
        /// into the fields through ref. Notes and LastUpdatedBy may hold database null through
        /// DBHelper.GetNullableString. The other columns are cast directly, so a null in any of
        /// them throws InvalidCastException.
        /// </summary>
        private static void LoadFieldsFromDataRow(DataRow dr, 
            ref int userID, ref string userName, ref string password, ref UserRole role, 
            ref string notes, ref string createdBy, ref string lastUpdatedBy, ref DateTime lastUpdatedAt)
        {
            userID = (int)dr["UserID"];
            userName = (string)dr["UserName"];
            password = Cypher.Decrypt((string)dr["Password"]);
            // The column is unboxed as byte before converting to UserRole, so it must hold a byte
            // value.
            role = (UserRole)(byte)dr["Role"];
            notes = DBHelper.GetNullableString(dr["Notes"]);
            createdBy = (string)dr["CreatedBy"];
            lastUpdatedBy = DBHelper.GetNullableString(dr["LastUpdatedBy"]);
            lastUpdatedAt = (DateTime)dr["LastUpdatedAt"];
        }
        #endregion

    }
}
