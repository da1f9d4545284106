/*
 * Represents one child record in the business layer. It keeps the child's fields in memory, tracks
 * a DataState, and writes inserts, updates or deletes through DAL.Core.Children inside a
 * transaction the caller passes in. Mother, Father, Address and the visit list are built on first
 * access from stored IDs and then cached; changing an ID drops the matching cached object. Static
 * methods build lists from query rows. Other static methods move children with their parents,
 * address and visits to and from three formats: a delimited file with a chosen separator, an XML
 * file, and a tab-separated text file whose child blocks begin with a marker line. Imported
 * children are built with the parameterless constructor and are not saved by these methods.
 */
using System;
using System.Collections.Generic;
using System.Text;
using System.Data;
using System.IO;
using System.Xml;
using VelleRa.BLL.Tools;
using static VelleRa.BLL.Tools.ImportExport;
using VelleRa.DAL;
using VelleRa.BLL.Core.Data;

namespace VelleRa.BLL.Core
{
    /// <summary>
    /// Each instance is one child row plus cached related objects. The inherited state field drives
    /// ApplyDataChanges: Added inserts, Updated updates, Deleted deletes, and any other value
    /// writes only pending visit changes. Constructors set the state directly, and the writable
    /// properties report edits through SetModified from the base class.
    /// </summary>
    public class Child : BaseBusinessObject
    {
        /// <summary>
        /// Holds int.MinValue for a child that has not been inserted. Only loading from a row and
        /// the insert in ApplyDataChanges assign it; the insert replaces it with the ID the data
        /// layer returns.
        /// </summary>
        private int _childID;
        private int? _displayID;
        private string _firstName;
        private string _lastName;
        /// <summary>
        /// Kept without a time part when set through the DateOfBirth property; AgeInDays counts
        /// whole days from it.
        /// </summary>
        private DateTime? _dateOfBirth;
        private bool _dateOfBirthIsApprox;
        /// <summary>
        /// Starts as Gender.Undefined. It is saved as a bool through Global.GenderToBool and mapped
        /// back with Global.BoolToGender when loaded.
        /// </summary>
        private Gender _sex;
        private int? _motherID;
        private int? _fatherID;
        private int? _addressID;
        private string _notes;
        private DateTime? _followUpDate;
        private int? _followUpInterval;
        private string _followUpRefTo;
        private bool _isArchived;
        /// <summary>
        /// Filled once: from the row when loaded, from SetCreatedByImport during imports, or with
        /// the current user's name on insert if still null. It has no public setter.
        /// </summary>
        private string _createdBy;
        private string _lastUpdatedBy;
        /// <summary>
        /// Set to DateTime.Now on every insert and update; holds Global.UNDEFINEDDATE for a new
        /// child until its first save.
        /// </summary>
        private DateTime _lastUpdatedAt;

        #region Constructors

        /// <summary>
        /// Creates an unsaved child with empty names, no related IDs and undefined sex. All three
        /// import methods start from this constructor and fill the child through the property
        /// setters.
        /// </summary>
        public Child()
        {
            _childID = int.MinValue;
            _displayID = null;
            _firstName = string.Empty;
            _lastName = string.Empty;
            _dateOfBirth = null;
            _dateOfBirthIsApprox = false;
            _sex = Gender.Undefined;
            _motherID = null;
            _fatherID = null;
            _addressID = null;
            _notes = null;
            _followUpDate = null;
            _followUpInterval = null;
            _followUpRefTo = null;
            _isArchived = false;
            _createdBy = null;
            _lastUpdatedBy = null;
            _lastUpdatedAt = Global.UNDEFINEDDATE;
            
            // The Added state makes the next ApplyDataChanges call insert a row rather than update
            // one.
            this.state = DataState.Added;
        }

        /// <summary>
        /// Loads an existing child by ID immediately. The ID must be assigned before
        /// LoadFromDatabase runs because that method queries with it; an unknown ID raises
        /// ArgumentException from there.
        /// </summary>
        public Child(int childID)
        {
            _childID = childID;

            LoadFromDatabase();

            // The state is set after loading, so the values just read count as the saved baseline.
            this.state = DataState.Unchanged;
        }

        /// <summary>
        /// Builds a child from a row that a list query already returned, so GetAllChildren and
        /// SearchChildren need no extra query per child. The row must carry every column that
        /// LoadFieldsFromDataRow reads.
        /// </summary>
        private Child(DataRow dr)
        {
            LoadFieldsFromDataRow(
                dr,
                ref _childID,
                ref _displayID,
                ref _firstName,
                ref _lastName,
                ref _dateOfBirth,
                ref _dateOfBirthIsApprox,
                ref _sex,
                ref _motherID,
                ref _fatherID,
                ref _addressID,
                ref _notes,
                ref _followUpDate,
                ref _followUpInterval,
                ref _followUpRefTo,
                ref _isArchived,
                ref _createdBy,
                ref _lastUpdatedBy,
                ref _lastUpdatedAt);

            // The row came from the database, so the object starts as matching it.
            this.state = DataState.Unchanged;
        }

        #endregion

        #region Properties

        /// <summary>
        /// Read-only: the value comes from the database row or from the insert in ApplyDataChanges.
        /// </summary>
        public int ChildID
        {
            get { return _childID; }
        }

        /// <summary>
        /// Every writable property follows this pattern: store the value, then call SetModified.
        /// The setters do no range or length checks; the import methods pass their own limits to
        /// the field parser instead.
        /// </summary>
        public int? DisplayID
        {
            get { return _displayID; }
            set
            {
                _displayID = value;
                SetModified();
            }
        }

        public string FirstName
        {
            get { return _firstName; }
            set
            {
                _firstName = value;
                SetModified();
            }
        }

        public string LastName
        {
            get { return _lastName; }
            set
            {
                _lastName = value;
                SetModified();
            }
        }

        public DateTime? DateOfBirth
        {
            get { return _dateOfBirth; }
            set
            {
                // Only the date part is kept, so a value at 14:30 is stored as midnight of the
                // same day; null clears the birth date.
                if (value.HasValue)
                    _dateOfBirth = value.Value.Date;
                else
                    _dateOfBirth = null;
                SetModified();
            }
        }

        public bool DateOfBirthIsApprox
        {
            get { return _dateOfBirthIsApprox; }
            set
            {
                _dateOfBirthIsApprox = value;
                SetModified();
            }
        }

        public Gender Sex
        {
            get { return _sex; }
            set
            {
                _sex = value;
                SetModified();
            }
        }

        /// <summary>
        /// Setting the ID drops the cached Mother. The next ChildMother read then builds a parent
        /// from the new ID instead of returning the old one.
        /// </summary>
        public int? MotherID
        {
            get { return _motherID; }
            set
            {
                _motherID = value;
                SetModified();
                _childMother = null;
            }
        }

        /// <summary>
        /// Same pattern as MotherID: the cached Father is dropped whenever this ID changes.
        /// </summary>
        public int? FatherID
        {
            get { return _fatherID; }
            set
            {
                _fatherID = value;
                SetModified();
                _childFather = null;
            }
        }

        /// <summary>
        /// Same pattern as MotherID: the cached Address is dropped whenever this ID changes.
        /// </summary>
        public int? AddressID
        {
            get { return _addressID; }
            set
            {
                _addressID = value;
                SetModified();
                _childAddress = null;
            }
        }

        public string Notes
        {
            get { return _notes; }
            set
            {
                _notes = value;
                SetModified();
            }
        }

        public DateTime? FollowUpDate
        {
            get { return _followUpDate; }
            set
            {
                _followUpDate = value;
                SetModified();
            }
        }

        public int? FollowUpInterval
        {
            get { return _followUpInterval; }
            set
            {
                _followUpInterval = value;
                SetModified();
            }
        }

        public string FollowUpRefTo
        {
            get { return _followUpRefTo; }
            set
            {
                _followUpRefTo = value;
                SetModified();
            }
        }

        public bool IsArchived
        {
            get { return _isArchived; }
            set
            {
                _isArchived = value;
                SetModified();
            }
        }

        /// <summary>
        /// Read-only. It is set only by loading, by SetCreatedByImport, or on the insert path of
        /// ApplyDataChanges.
        /// </summary>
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


        /// <summary>
        /// Joins the names as last name, comma and space, then first name. The comma is added only
        /// when something was appended before it. Last "B" and first "A" give "B, A". A null or
        /// empty last name with first "A" gives "A". Last "B" with a null first name gives "B, ".
        /// </summary>
        public string DisplayName
        {
            get
            {
                StringBuilder builder = new StringBuilder();

                if (LastName != null)
                    builder.Append(LastName);
                if (builder.Length > 0)
                    builder.Append(", ");
                if (FirstName != null)
                    builder.Append(FirstName);

                return builder.ToString();
            }
        }

        /// <summary>
        /// Whole days from the birth date to today, or null when no birth date is set. The int cast
        /// truncates TotalDays. A birth date five days ago gives 5, and a birth date in the future
        /// gives a negative number.
        /// </summary>
        public int? AgeInDays
        {
            get
            {
                if (_dateOfBirth.HasValue)
                    return (int)DateTime.Today.Subtract(_dateOfBirth.Value).TotalDays;
                else
                    return null;
            }
        }

        /// <summary>
        /// Combines the child's own state with the state of its visit list by taking the larger
        /// numeric DataState value, so the result depends on the numeric order of the DataState
        /// members. It does not load visits: if they were never read, only the child's own state is
        /// returned.
        /// </summary>
        public DataState GlobalState
        {
            get
            {
                if (_visits == null)
                    return this.State;
                else
                    return (DataState)Math.Max((int)this.State, (int)_visits.State);
            }
        }

        #region Related items - Mother, Father, Address, Visits

        private Mother _childMother;
        /// <summary>
        /// Built on first read from MotherID and cached; returns null when no MotherID is set. The
        /// cache lasts until MotherID changes or the setter replaces it.
        /// </summary>
        public Mother ChildMother
        {
            get
            {
                if (_childMother == null && _motherID.HasValue)
                    _childMother = new Mother(_motherID.Value);

                return _childMother;
            }

            // Takes the mother's ID and keeps the given object as the cached parent. A null value
            // throws NullReferenceException at value.MotherID.
            set
            {
                // The ID is assigned first because the MotherID setter clears _childMother; the
                // other order would discard the object just passed in.
                MotherID = value.MotherID;
                _childMother = value;
            }
        }

        private Father _childFather;
        public Father ChildFather
        {
            get
            {
                if (_childFather == null && _fatherID.HasValue)
                    _childFather = new Father(_fatherID.Value);

                return _childFather;
            }

            set
            {
                // Same order as in ChildMother: the ID setter clears the cache, then the given
                // father is cached.
                FatherID = value.FatherID;
                _childFather = value;
            }
        }

        private Address _childAddress;
        public Address ChildAddress
        {
            get
            {
                if (_childAddress == null && _addressID.HasValue)
                    _childAddress = new Address(_addressID.Value);

                return _childAddress;
            }

            set
            {
                // Same order as in ChildMother: the ID setter clears the cache, then the given
                // address is cached.
                AddressID = value.AddressID;
                _childAddress = value;
            }
        }

        private BaseDataList<Visit> _visits;
        /// <summary>
        /// Fetched on first read through Visit.GetVisitsForChild and cached until LoadFromDatabase
        /// or a delete clears it. Imports add visits through this property, and ApplyDataChanges
        /// saves the list only when it has been loaded.
        /// </summary>
        public BaseDataList<Visit> Visits
        {
            get
            {
                if (_visits == null)
                    _visits = Visit.GetVisitsForChild(this);

                return _visits;
            }
        }

        #endregion

        #endregion

        #region Functions

        /// <summary>
        /// Writes this child's pending change inside the caller's transaction, then the pending
        /// changes of its visit list if that list was loaded. Parent and address objects are not
        /// saved here. The state is reset to Unchanged at the end, whichever case ran.
        /// </summary>
        public override void ApplyDataChanges(IDbTransaction trx)
        {
            switch (this.State)
            {
                case DataState.Added:
                    // A creator name set by SetCreatedByImport is kept; otherwise the current
                    // user's name is recorded.
                    if (_createdBy == null)
                        _createdBy = Global.CurrentUser.UserName;
                    // The same timestamp goes into the insert, so the stored row and the object
                    // agree.
                    _lastUpdatedAt = DateTime.Now;
                    // The insert returns the new database ID, which replaces int.MinValue before
                    // the visits below are applied.
                    _childID = DAL.Core.Children.Add(
                        trx, 
                        _displayID, 
                        _firstName, 
                        _lastName, 
                        _dateOfBirth, 
                        _dateOfBirthIsApprox, 
                        Global.GenderToBool(_sex).Value, 
                        _motherID, 
                        _fatherID, 
                        _addressID,
                        _notes,
                        _followUpDate,
                        _followUpInterval,
                        _followUpRefTo,
                        _isArchived,
                        _createdBy,
                        _lastUpdatedAt);
                    break;

                case DataState.Updated:
                    // Updates record the current user and time; _createdBy is not sent with an
                    // update.
                    _lastUpdatedBy = Global.CurrentUser.UserName;
                    _lastUpdatedAt = DateTime.Now;
                    DAL.Core.Children.Update(
                        trx,
                        _childID,
                        _displayID,
                        _firstName,
                        _lastName,
                        _dateOfBirth,
                        _dateOfBirthIsApprox,
                        Global.GenderToBool(_sex).Value,
                        _motherID,
                        _fatherID,
                        _addressID,
                        _notes,
                        _followUpDate,
                        _followUpInterval,
                        _followUpRefTo,
                        _isArchived,
                        _lastUpdatedBy,
                        _lastUpdatedAt);
                    break;

                case DataState.Deleted:
                    // The cached visits are dropped, so the visit list is not applied below and
                    // pending visit edits of a deleted child go no further.
                    DAL.Core.Children.Delete(trx, _childID);
                    _visits = null;
                    break;
            }

            // Runs for every state except Deleted, including Unchanged, so edits made only to
            // visits are still saved. It runs after the child's own row has been written.
            if (_visits != null)
                _visits.ApplyDataChanges(trx);

            // This line is reached only if every call above succeeded; if one throws, the state
            // stays as it was.
            this.state = DataState.Unchanged;
        }

        /// <summary>
        /// Reverts all unsaved changes to the object's state at the time it is was last saved.
        /// </summary>
        public void DiscardDataChanges()
        {
            // An Added child has no row to reload from, so it is left as is. Otherwise Reload runs
            // only when the child or its loaded visits are not Unchanged, as judged by
            // GlobalState.
            if (this.state != DataState.Added && this.GlobalState != DataState.Unchanged)
                this.Reload();
        }

        /// <summary>
        /// Queries the child by _childID and copies the first returned row into the fields; with no
        /// row it throws ArgumentException.
        /// </summary>
        protected override void LoadFromDatabase()
        {
            DataTable dt = DAL.Core.Children.Get(_childID);

            if (dt.Rows.Count == 0)
                throw new ArgumentException("No child exists with the given ID.");

            LoadFieldsFromDataRow(
                dt.Rows[0],
                ref _childID,
                ref _displayID,
                ref _firstName,
                ref _lastName,
                ref _dateOfBirth,
                ref _dateOfBirthIsApprox,
                ref _sex,
                ref _motherID,
                ref _fatherID,
                ref _addressID,
                ref _notes,
                ref _followUpDate,
                ref _followUpInterval,
                ref _followUpRefTo,
                ref _isArchived,
                ref _createdBy,
                ref  _lastUpdatedBy,
                ref _lastUpdatedAt);

            // Clearing the visit cache makes the next Visits read query the database again instead
            // of returning visits from before the reload.
            _visits = null;
        }

        /// <summary>
        /// Imports use this to carry the creator over from the file. A null name is ignored, so for
        /// a new child the field stays null and ApplyDataChanges fills in the current user on
        /// insert.
        /// </summary>
        public void SetCreatedByImport(string userName)
        {
            if (userName != null)
                this._createdBy = userName;
        }

        #endregion

        #region Static Functions

        /// <summary>
        /// Gets a list containing every child that is in the DB.
        /// </summary>
        public static BaseDataList<Child> GetAllChildren(bool inArchive)
        {
            // Builds one Child per row through the private row constructor; an empty result gives
            // an empty list. The inArchive flag is passed unchanged to the data layer.
            BaseDataList<Child> retList = new BaseDataList<Child>();
            DataTable dt = DAL.Core.Children.GetList(inArchive);
            foreach (DataRow dr in dt.Rows)
                retList.Add(new Child(dr));
            return retList;
        }

        public static BaseDataList<Child> SearchChildren(string firstName, string lastName, Gender sex, int? displayIDFrom, int? displayIDTo, bool dateOfBirthUnknown, DateTime? dateOfBirthFrom, DateTime? dateOfBirthTo)
        {
            BaseDataList<Child> retList = new BaseDataList<Child>();
            // The sex filter is converted to a nullable bool by Global.GenderToBool; all other
            // criteria go to the data layer as given.
            DataTable dt = DAL.Core.Children.Search(firstName, lastName, Global.GenderToBool(sex), displayIDFrom, displayIDTo, dateOfBirthUnknown, dateOfBirthFrom, dateOfBirthTo);
            foreach (DataRow dr in dt.Rows)
                retList.Add(new Child(dr));
            return retList;
        }

        #region Import/Export

        /// <summary>
        /// Exports the given list of children to a delimited file with the given separator character.
        /// </summary>
        /// <param name="separator">The character to separate values.</param>
        public static void ExportChildrenToDelimitedFile(BaseDataList<Child> children, string fileName, char separator, bool includeResults, AdditionalData addDataTemplate)
        {
            // Builds an in-memory table with one column per Field name and fills one row per
            // visit, or one row for a child without visits. It then writes the table with
            // Delimited.WriteToFile. The first access to a child's Visits, mother, father or
            // address builds that object from its stored ID.
            DataTable dt = new DataTable();

            #region Fill columns

            // Column headers are the Field member names, so renaming a Field member changes the
            // header in the file.
            dt.Columns.Add(new DataColumn(Field.DisplayID.ToString()));
            dt.Columns.Add(new DataColumn(Field.FirstName.ToString()));
            dt.Columns.Add(new DataColumn(Field.LastName.ToString()));
            dt.Columns.Add(new DataColumn(Field.DateOfBirth.ToString()));
            dt.Columns.Add(new DataColumn(Field.DateOfBirthIsApprox.ToString()));
            dt.Columns.Add(new DataColumn(Field.Sex.ToString()));
            dt.Columns.Add(new DataColumn(Field.ChildNotes.ToString()));
            dt.Columns.Add(new DataColumn(Field.FollowUpDate.ToString()));
            dt.Columns.Add(new DataColumn(Field.FollowUpInterval.ToString()));
            dt.Columns.Add(new DataColumn(Field.FollowUpRefTo.ToString()));
            dt.Columns.Add(new DataColumn(Field.ChildCreatedBy.ToString()));

            dt.Columns.Add(new DataColumn(Field.MotherFirstName.ToString()));
            dt.Columns.Add(new DataColumn(Field.MotherLastName.ToString()));
            dt.Columns.Add(new DataColumn(Field.MotherHeight.ToString()));
            dt.Columns.Add(new DataColumn(Field.MotherWeight.ToString()));
            dt.Columns.Add(new DataColumn(Field.MotherDateOfBirth.ToString()));
            dt.Columns.Add(new DataColumn(Field.MotherDateOfBirthIsApprox.ToString()));
            dt.Columns.Add(new DataColumn(Field.MotherNotes.ToString()));
            dt.Columns.Add(new DataColumn(Field.MotherCreatedBy.ToString()));

            dt.Columns.Add(new DataColumn(Field.FatherFirstName.ToString()));
            dt.Columns.Add(new DataColumn(Field.FatherLastName.ToString()));
            dt.Columns.Add(new DataColumn(Field.FatherHeight.ToString()));
            dt.Columns.Add(new DataColumn(Field.FatherWeight.ToString()));
            dt.Columns.Add(new DataColumn(Field.FatherDateOfBirth.ToString()));
            dt.Columns.Add(new DataColumn(Field.FatherDateOfBirthIsApprox.ToString()));
            dt.Columns.Add(new DataColumn(Field.FatherNotes.ToString()));
            dt.Columns.Add(new DataColumn(Field.FatherCreatedBy.ToString()));

            dt.Columns.Add(new DataColumn(Field.AddressStreetInfo.ToString()));
            dt.Columns.Add(new DataColumn(Field.AddressPlace.ToString()));
            dt.Columns.Add(new DataColumn(Field.AddressZIP.ToString()));
            dt.Columns.Add(new DataColumn(Field.AddressDistrict.ToString()));
            dt.Columns.Add(new DataColumn(Field.AddressProvince.ToString()));
            dt.Columns.Add(new DataColumn(Field.AddressState.ToString()));
            dt.Columns.Add(new DataColumn(Field.AddressCountry.ToString()));
            dt.Columns.Add(new DataColumn(Field.AddressSALBLevel1.ToString()));
            dt.Columns.Add(new DataColumn(Field.AddressSALBLevel2.ToString()));
            dt.Columns.Add(new DataColumn(Field.AddressPhoneNumber.ToString()));
            dt.Columns.Add(new DataColumn(Field.AddressEmail.ToString()));
            dt.Columns.Add(new DataColumn(Field.AddressCreatedBy.ToString()));

            dt.Columns.Add(new DataColumn(Field.Date.ToString()));
            dt.Columns.Add(new DataColumn(Field.Weight.ToString()));
            dt.Columns.Add(new DataColumn(Field.Height.ToString()));
            dt.Columns.Add(new DataColumn(Field.IsRecumbent.ToString()));
            dt.Columns.Add(new DataColumn(Field.HasOedema.ToString()));
            dt.Columns.Add(new DataColumn(Field.HC.ToString()));
            dt.Columns.Add(new DataColumn(Field.MUAC.ToString()));
            dt.Columns.Add(new DataColumn(Field.TSF.ToString()));
            dt.Columns.Add(new DataColumn(Field.SSF.ToString()));
            dt.Columns.Add(new DataColumn(Field.MM1Ass.ToString()));
            dt.Columns.Add(new DataColumn(Field.MM1Obs.ToString()));
            dt.Columns.Add(new DataColumn(Field.MM2Ass.ToString()));
            dt.Columns.Add(new DataColumn(Field.MM2Obs.ToString()));
            dt.Columns.Add(new DataColumn(Field.MM3Ass.ToString()));
            dt.Columns.Add(new DataColumn(Field.MM3Obs.ToString()));
            dt.Columns.Add(new DataColumn(Field.MM4Ass.ToString()));
            dt.Columns.Add(new DataColumn(Field.MM4Obs.ToString()));
            dt.Columns.Add(new DataColumn(Field.MM5Ass.ToString()));
            dt.Columns.Add(new DataColumn(Field.MM5Obs.ToString()));
            dt.Columns.Add(new DataColumn(Field.MM6Ass.ToString()));
            dt.Columns.Add(new DataColumn(Field.MM6Obs.ToString()));
            dt.Columns.Add(new DataColumn(Field.Notes.ToString()));
            dt.Columns.Add(new DataColumn(Field.CreatedBy.ToString()));

            // The result columns are added only when requested, and the row loop fills them under
            // the same flag, so the two checks must stay in step.
            if (includeResults)
            {
                dt.Columns.Add(new DataColumn(Field.WHZ.ToString()));
                dt.Columns.Add(new DataColumn(Field.HAZ.ToString()));
                dt.Columns.Add(new DataColumn(Field.WAZ.ToString()));
                dt.Columns.Add(new DataColumn(Field.BAZ.ToString()));
                dt.Columns.Add(new DataColumn(Field.HCZ.ToString()));
                dt.Columns.Add(new DataColumn(Field.MUACZ.ToString()));
                dt.Columns.Add(new DataColumn(Field.TSFZ.ToString()));
                dt.Columns.Add(new DataColumn(Field.SSFZ.ToString()));
                dt.Columns.Add(new DataColumn(Field.BMI.ToString()));
            }

            //Set up the additional columns
            List<string> colNames = new List<string>();
            // The names of all fixed columns are collected first and handed to the template. The
            // template returns the additional variables keyed by column name, and each key becomes
            // one more column after the fixed ones.
            foreach (DataColumn col in dt.Columns)
                colNames.Add(col.ColumnName);
            Dictionary<string, VariableDescriptor> addVars = addDataTemplate.GetDataStructure(colNames);
            foreach (KeyValuePair<string, VariableDescriptor> varDesc in addVars)
                dt.Columns.Add(new DataColumn(varDesc.Key));

            #endregion

            #region Fill Rows
            
            // These values are reused across all rows. MMToAssessedObserved fills assessed and
            // observed by reference before each pair of columns is written.
            string varVal;
            bool assessed = false;
            bool observed = false;

            foreach (Child child in children)
            {
                // This is a hack to get around the fact that a child will not be available in the file if
                // it doesn't have any visits.
                BaseDataList<Visit> visitsToWrite;
                bool localVisitIsDummy;
                // A child without visits still gets one row. A throwaway Visit is created only to
                // run the loop once, and localVisitIsDummy keeps its values out of the row so the
                // visit columns stay empty.
                if (child.Visits.Count == 0)
                {
                    localVisitIsDummy = true;
                    visitsToWrite = new BaseDataList<Visit>();
                    visitsToWrite.Add(new Visit(child));
                }
                else
                {
                    localVisitIsDummy = false;
                    visitsToWrite = child.Visits;
                }

                foreach (Visit visit in visitsToWrite)
                {
                    // Child, parent and address columns are repeated on every visit row of the
                    // same child, so a child with three visits yields three rows with identical
                    // child data.
                    DataRow dr = dt.NewRow();

                    dr[Field.DisplayID.ToString()] = ImportExport.WriteField(child.DisplayID, ImportExport.FieldType.UnsignedInteger);
                    dr[Field.FirstName.ToString()] = ImportExport.WriteField(child.FirstName, ImportExport.FieldType.Text);
                    dr[Field.LastName.ToString()] = ImportExport.WriteField(child.LastName, ImportExport.FieldType.Text);
                    dr[Field.DateOfBirth.ToString()] = ImportExport.WriteField(child.DateOfBirth, ImportExport.FieldType.Date);
                    dr[Field.DateOfBirthIsApprox.ToString()] = ImportExport.WriteField(child.DateOfBirthIsApprox, ImportExport.FieldType.Boolean);
                    dr[Field.Sex.ToString()] = ImportExport.WriteField(child.Sex, ImportExport.FieldType.Gender);
                    dr[Field.ChildNotes.ToString()] = ImportExport.WriteField(child.Notes, ImportExport.FieldType.Text);
                    dr[Field.FollowUpDate.ToString()] = ImportExport.WriteField(child.FollowUpDate, ImportExport.FieldType.Date);
                    dr[Field.FollowUpInterval.ToString()] = ImportExport.WriteField(child.FollowUpInterval, ImportExport.FieldType.UnsignedInteger);
                    dr[Field.FollowUpRefTo.ToString()] = ImportExport.WriteField(child.FollowUpRefTo, ImportExport.FieldType.Text);
                    dr[Field.ChildCreatedBy.ToString()] = ImportExport.WriteField(child.CreatedBy, ImportExport.FieldType.Text);

                    // When a parent or the address is missing, the matching columns are left unset
                    // in the row.
                    if (child.ChildMother != null)
                    {
                        dr[Field.MotherFirstName.ToString()] = ImportExport.WriteField(child.ChildMother.FirstName, ImportExport.FieldType.Text);
                        dr[Field.MotherLastName.ToString()] = ImportExport.WriteField(child.ChildMother.LastName, ImportExport.FieldType.Text);
                        dr[Field.MotherHeight.ToString()] = ImportExport.WriteField(child.ChildMother.Height, ImportExport.FieldType.UnsignedFloat);
                        dr[Field.MotherWeight.ToString()] = ImportExport.WriteField(child.ChildMother.Weight, ImportExport.FieldType.UnsignedFloat);
                        dr[Field.MotherDateOfBirth.ToString()] = ImportExport.WriteField(child.ChildMother.DateOfBirth, ImportExport.FieldType.Date);
                        dr[Field.MotherDateOfBirthIsApprox.ToString()] = ImportExport.WriteField(child.ChildMother.DateOfBirthIsApprox, ImportExport.FieldType.Boolean);
                        dr[Field.MotherNotes.ToString()] = ImportExport.WriteField(child.ChildMother.Notes, ImportExport.FieldType.Text);
                        dr[Field.MotherCreatedBy.ToString()] = ImportExport.WriteField(child.ChildMother.CreatedBy, ImportExport.FieldType.Text);
                    }

                    if (child.ChildFather != null)
                    {
                        dr[Field.FatherFirstName.ToString()] = ImportExport.WriteField(child.ChildFather.FirstName, ImportExport.FieldType.Text);
                        dr[Field.FatherLastName.ToString()] = ImportExport.WriteField(child.ChildFather.LastName, ImportExport.FieldType.Text);
                        dr[Field.FatherHeight.ToString()] = ImportExport.WriteField(child.ChildFather.Height, ImportExport.FieldType.UnsignedFloat);
                        dr[Field.FatherWeight.ToString()] = ImportExport.WriteField(child.ChildFather.Weight, ImportExport.FieldType.UnsignedFloat);
                        dr[Field.FatherDateOfBirth.ToString()] = ImportExport.WriteField(child.ChildFather.DateOfBirth, ImportExport.FieldType.Date);
                        dr[Field.FatherDateOfBirthIsApprox.ToString()] = ImportExport.WriteField(child.ChildFather.DateOfBirthIsApprox, ImportExport.FieldType.Boolean);
                        dr[Field.FatherNotes.ToString()] = ImportExport.WriteField(child.ChildFather.Notes, ImportExport.FieldType.Text);
                        dr[Field.FatherCreatedBy.ToString()] = ImportExport.WriteField(child.ChildFather.CreatedBy, ImportExport.FieldType.Text);
                    }

                    if (child.ChildAddress != null)
                    {
                        dr[Field.AddressStreetInfo.ToString()] = ImportExport.WriteField(child.ChildAddress.StreetInfo, ImportExport.FieldType.Text);
                        dr[Field.AddressPlace.ToString()] = ImportExport.WriteField(child.ChildAddress.Place, ImportExport.FieldType.Text);
                        dr[Field.AddressZIP.ToString()] = ImportExport.WriteField(child.ChildAddress.ZIP, ImportExport.FieldType.Text);
                        dr[Field.AddressDistrict.ToString()] = ImportExport.WriteField(child.ChildAddress.District, ImportExport.FieldType.Text);
                        dr[Field.AddressProvince.ToString()] = ImportExport.WriteField(child.ChildAddress.Province, ImportExport.FieldType.Text);
                        dr[Field.AddressState.ToString()] = ImportExport.WriteField(child.ChildAddress.AddressState, ImportExport.FieldType.Text);
                        dr[Field.AddressCountry.ToString()] = ImportExport.WriteField(child.ChildAddress.Country, ImportExport.FieldType.Text);
                        dr[Field.AddressSALBLevel1.ToString()] = ImportExport.WriteField(child.ChildAddress.SALBLevel1, ImportExport.FieldType.Text);
                        dr[Field.AddressSALBLevel2.ToString()] = ImportExport.WriteField(child.ChildAddress.SALBLevel2, ImportExport.FieldType.Text);
                        dr[Field.AddressPhoneNumber.ToString()] = ImportExport.WriteField(child.ChildAddress.PhoneNumber, ImportExport.FieldType.Text);
                        dr[Field.AddressEmail.ToString()] = ImportExport.WriteField(child.ChildAddress.Email, ImportExport.FieldType.Text);
                        dr[Field.AddressCreatedBy.ToString()] = ImportExport.WriteField(child.ChildAddress.CreatedBy, ImportExport.FieldType.Text);
                    }

                    // Visit columns, results and additional data are written only for real visits.
                    if (!localVisitIsDummy)
                    {
                        dr[Field.Date.ToString()] = ImportExport.WriteField(visit.Date, ImportExport.FieldType.Date);
                        dr[Field.Weight.ToString()] = ImportExport.WriteField(visit.Weight, ImportExport.FieldType.UnsignedFloat);
                        dr[Field.Height.ToString()] = ImportExport.WriteField(visit.Height, ImportExport.FieldType.UnsignedFloat);
                        dr[Field.IsRecumbent.ToString()] = ImportExport.WriteField(visit.IsRecumbent, ImportExport.FieldType.MeasureType);
                        dr[Field.HasOedema.ToString()] = ImportExport.WriteField(visit.HasOedema, ImportExport.FieldType.Boolean);
                        dr[Field.HC.ToString()] = ImportExport.WriteField(visit.HC, ImportExport.FieldType.UnsignedFloat);
                        dr[Field.MUAC.ToString()] = ImportExport.WriteField(visit.MUAC, ImportExport.FieldType.UnsignedFloat);
                        dr[Field.TSF.ToString()] = ImportExport.WriteField(visit.TSF, ImportExport.FieldType.UnsignedFloat);
                        dr[Field.SSF.ToString()] = ImportExport.WriteField(visit.SSF, ImportExport.FieldType.UnsignedFloat);

                        // Each motor milestone value is split into two boolean columns, assessed
                        // and observed, through Motor.MMToAssessedObserved.
                        Motor.MMToAssessedObserved(visit.MM1, ref assessed, ref observed);
                        dr[Field.MM1Ass.ToString()] = ImportExport.WriteField(assessed, ImportExport.FieldType.Boolean);
                        dr[Field.MM1Obs.ToString()] = ImportExport.WriteField(observed, ImportExport.FieldType.Boolean);
                        Motor.MMToAssessedObserved(visit.MM2, ref assessed, ref observed);
                        dr[Field.MM2Ass.ToString()] = ImportExport.WriteField(assessed, ImportExport.FieldType.Boolean);
                        dr[Field.MM2Obs.ToString()] = ImportExport.WriteField(observed, ImportExport.FieldType.Boolean);
                        Motor.MMToAssessedObserved(visit.MM3, ref assessed, ref observed);
                        dr[Field.MM3Ass.ToString()] = ImportExport.WriteField(assessed, ImportExport.FieldType.Boolean);
                        dr[Field.MM3Obs.ToString()] = ImportExport.WriteField(observed, ImportExport.FieldType.Boolean);
                        Motor.MMToAssessedObserved(visit.MM4, ref assessed, ref observed);
                        dr[Field.MM4Ass.ToString()] = ImportExport.WriteField(assessed, ImportExport.FieldType.Boolean);
                        dr[Field.MM4Obs.ToString()] = ImportExport.WriteField(observed, ImportExport.FieldType.Boolean);
                        Motor.MMToAssessedObserved(visit.MM5, ref assessed, ref observed);
                        dr[Field.MM5Ass.ToString()] = ImportExport.WriteField(assessed, ImportExport.FieldType.Boolean);
                        dr[Field.MM5Obs.ToString()] = ImportExport.WriteField(observed, ImportExport.FieldType.Boolean);
                        Motor.MMToAssessedObserved(visit.MM6, ref assessed, ref observed);
                        dr[Field.MM6Ass.ToString()] = ImportExport.WriteField(assessed, ImportExport.FieldType.Boolean);
                        dr[Field.MM6Obs.ToString()] = ImportExport.WriteField(observed, ImportExport.FieldType.Boolean);

                        dr[Field.Notes.ToString()] = ImportExport.WriteField(visit.Notes, ImportExport.FieldType.Text);
                        dr[Field.CreatedBy.ToString()] = ImportExport.WriteField(visit.CreatedBy, ImportExport.FieldType.Text);

                        // The z-score columns come from visit.AnthroResult and BMI from
                        // visit.GetBMI; they are written with FieldType.UnsignedFloat like the
                        // measurements.
                        if (includeResults)
                        {
                            dr[Field.WHZ.ToString()] = ImportExport.WriteField(visit.AnthroResult.ZW4LH, ImportExport.FieldType.UnsignedFloat);
                            dr[Field.HAZ.ToString()] = ImportExport.WriteField(visit.AnthroResult.ZLH4A, ImportExport.FieldType.UnsignedFloat);
                            dr[Field.WAZ.ToString()] = ImportExport.WriteField(visit.AnthroResult.ZW4A, ImportExport.FieldType.UnsignedFloat);
                            dr[Field.BAZ.ToString()] = ImportExport.WriteField(visit.AnthroResult.ZBMI4A, ImportExport.FieldType.UnsignedFloat);
                            dr[Field.HCZ.ToString()] = ImportExport.WriteField(visit.AnthroResult.ZHC4A, ImportExport.FieldType.UnsignedFloat);
                            dr[Field.MUACZ.ToString()] = ImportExport.WriteField(visit.AnthroResult.ZMUAC4A, ImportExport.FieldType.UnsignedFloat);
                            dr[Field.TSFZ.ToString()] = ImportExport.WriteField(visit.AnthroResult.ZTSF4A, ImportExport.FieldType.UnsignedFloat);
                            dr[Field.SSFZ.ToString()] = ImportExport.WriteField(visit.AnthroResult.ZSSF4A, ImportExport.FieldType.UnsignedFloat);
                            dr[Field.BMI.ToString()] = ImportExport.WriteField(visit.GetBMI(), ImportExport.FieldType.UnsignedFloat);
                        }

                        // Only variables the template listed are written, and a variable whose
                        // value comes back null leaves its cell empty.
                        if (visit.AdditionalData != null)
                        {
                            foreach (KeyValuePair<string, VariableDescriptor> varDesc in addVars)
                            {
                                varVal = visit.AdditionalData.GetVariableValueAsString(varDesc.Value);

                                if (varVal != null)
                                    dr[varDesc.Key] = varVal;
                            }
                        }
                    }

                    dt.Rows.Add(dr);
                }
            }

            #endregion

            // The whole table is written in one call with the chosen separator.
            Delimited.WriteToFile(dt, fileName, separator, true, false);
        }

        /// <summary>
        /// Reads a file in the layout that ExportChildrenToXML writes and returns new, unsaved
        /// children with their parents, address and visits attached. Any error while reading
        /// becomes an ImportException with InvalidStructure. A child whose visit dates are not
        /// strictly increasing leads to an ImportException with InvalidFieldValue.
        /// </summary>
        public static BaseDataList<Child> ImportChildrenFromXML(string fileName)
        {
            BaseDataList<Child> retList;

            using(XmlReader xmlRead = XML.GetReader(fileName))
            {
                retList = new BaseDataList<Child>();
                Child lastChild = null;

                try
                {
                    while (xmlRead.Read())
                    {
                        // Elements are handled by name as the reader meets them. The attribute
                        // test skips the closing Child tag, which has no attributes. The exporter
                        // writes Mother, Father, Address and Visit as empty elements, so they
                        // produce no closing tags. The root Children and the Visits wrapper match
                        // no branch and are skipped.
                        if (xmlRead.Name.CompareTo("Child") == 0 && xmlRead.HasAttributes)
                        {
                            // Each Child element starts a new child. The Mother, Father, Address
                            // and Visit elements that follow are attached to this most recent one.
                            lastChild = new Child();

                            object retVal;
                            // Each attribute goes through ParseField, which returns the converted
                            // value in retVal. The cast must match the FieldType requested, such
                            // as int? for UnsignedInteger or string for Text.
                            ParseField(out retVal, FieldType.UnsignedInteger, xmlRead.GetAttribute("DisplayID"), true, true);
                            lastChild.DisplayID = (int?)retVal;
                            ParseField(out retVal, FieldType.Text, xmlRead.GetAttribute("FirstName"), true, 50, true);
                            lastChild.FirstName = (string)retVal;
                            ParseField(out retVal, FieldType.Text, xmlRead.GetAttribute("LastName"), true, 50, true);
                            lastChild.LastName = (string)retVal;
                            ParseField(out retVal, FieldType.Date, xmlRead.GetAttribute("DateOfBirth"), true, true);
                            lastChild.DateOfBirth = (DateTime?)retVal;
                            ParseField(out retVal, FieldType.Boolean, xmlRead.GetAttribute("DateOfBirthIsApprox"), false, true);
                            lastChild.DateOfBirthIsApprox = (bool)retVal;
                            ParseField(out retVal, FieldType.Gender, xmlRead.GetAttribute("Sex"), false, true);
                            lastChild.Sex = (Gender)retVal;
                            ParseField(out retVal, FieldType.Text, xmlRead.GetAttribute("Notes"), true, 250, true);
                            lastChild.Notes = (string)retVal;
                            ParseField(out retVal, FieldType.Date, xmlRead.GetAttribute("FollowUpDate"), true, true);
                            lastChild.FollowUpDate = (DateTime?)retVal;
                            ParseField(out retVal, FieldType.UnsignedInteger, xmlRead.GetAttribute("FollowUpInterval"), true, true);
                            lastChild.FollowUpInterval = (int?)retVal;
                            ParseField(out retVal, FieldType.Text, xmlRead.GetAttribute("FollowUpRefTo"), true, 50, true);
                            lastChild.FollowUpRefTo = (string)retVal;
                            ParseField(out retVal, FieldType.Text, xmlRead.GetAttribute("CreatedBy"), true, 20, true);
                            // The creator is carried over through SetCreatedByImport, so the
                            // insert keeps it instead of using the current user.
                            lastChild.SetCreatedByImport((string)retVal);

                            retList.Add(lastChild);
                        }
                        else if (xmlRead.Name.CompareTo("Mother") == 0)
                        {
                            Mother mother = new Mother();
                            
                            object retVal;
                            ParseField(out retVal, FieldType.Text, xmlRead.GetAttribute("FirstName"), true, 50, true);
                            mother.FirstName = (string)retVal;
                            ParseField(out retVal, FieldType.Text, xmlRead.GetAttribute("LastName"), true, 50, true);
                            mother.LastName = (string)retVal;
                            ParseField(out retVal, FieldType.UnsignedFloat, xmlRead.GetAttribute("Height"), true, true);
                            mother.Height = (decimal?)retVal;
                            ParseField(out retVal, FieldType.UnsignedFloat, xmlRead.GetAttribute("Weight"), true, true);
                            mother.Weight = (decimal?)retVal;
                            ParseField(out retVal, FieldType.Date, xmlRead.GetAttribute("DateOfBirth"), true, true);
                            mother.DateOfBirth = (DateTime?)retVal;
                            ParseField(out retVal, FieldType.Boolean, xmlRead.GetAttribute("DateOfBirthIsApprox"), true, true);
                            mother.DateOfBirthIsApprox = (bool)retVal;
                            ParseField(out retVal, FieldType.Text, xmlRead.GetAttribute("Notes"), true, 250, true);
                            mother.Notes = (string)retVal;
                            ParseField(out retVal, FieldType.Text, xmlRead.GetAttribute("CreatedBy"), true, 20, true);
                            mother.SetCreatedByImport((string)retVal);

                            // If a Mother element comes before any Child, lastChild is still null
                            // and this assignment throws; the catch below turns that into
                            // InvalidStructure.
                            lastChild.ChildMother = mother;
                        }
                        else if (xmlRead.Name.CompareTo("Father") == 0)
                        {
                            Father father = new Father();

                            object retVal;
                            ParseField(out retVal, FieldType.Text, xmlRead.GetAttribute("FirstName"), true, 50, true);
                            father.FirstName = (string)retVal;
                            ParseField(out retVal, FieldType.Text, xmlRead.GetAttribute("LastName"), true, 50, true);
                            father.LastName = (string)retVal;
                            ParseField(out retVal, FieldType.UnsignedFloat, xmlRead.GetAttribute("Height"), true, true);
                            father.Height = (decimal?)retVal;
                            ParseField(out retVal, FieldType.UnsignedFloat, xmlRead.GetAttribute("Weight"), true, true);
                            father.Weight = (decimal?)retVal;
                            ParseField(out retVal, FieldType.Date, xmlRead.GetAttribute("DateOfBirth"), true, true);
                            father.DateOfBirth = (DateTime?)retVal;
                            ParseField(out retVal, FieldType.Boolean, xmlRead.GetAttribute("DateOfBirthIsApprox"), true, true);
                            father.DateOfBirthIsApprox = (bool)retVal;
                            ParseField(out retVal, FieldType.Text, xmlRead.GetAttribute("Notes"), true, 250, true);
                            father.Notes = (string)retVal;
                            ParseField(out retVal, FieldType.Text, xmlRead.GetAttribute("CreatedBy"), true, 20, true);
                            father.SetCreatedByImport((string)retVal);

                            lastChild.ChildFather = father;
                        }
                        else if (xmlRead.Name.CompareTo("Address") == 0)
                        {
                            Address address = new Address();

                            object retVal;
                            ParseField(out retVal, FieldType.Text, xmlRead.GetAttribute("StreetInfo"), true, 50, true);
                            address.StreetInfo = (string)retVal;
                            ParseField(out retVal, FieldType.Text, xmlRead.GetAttribute("Place"), true, 50, true);
                            address.Place = (string)retVal;
                            ParseField(out retVal, FieldType.Text, xmlRead.GetAttribute("ZIP"), true, 15, true);
                            address.ZIP = (string)retVal;
                            ParseField(out retVal, FieldType.Text, xmlRead.GetAttribute("District"), true, 50, true);
                            address.District = (string)retVal;
                            ParseField(out retVal, FieldType.Text, xmlRead.GetAttribute("Province"), true, 50, true);
                            address.Province = (string)retVal;
                            ParseField(out retVal, FieldType.Text, xmlRead.GetAttribute("State"), true, 50, true);
                            address.AddressState = (string)retVal;
                            ParseField(out retVal, FieldType.Text, xmlRead.GetAttribute("Country"), true, 50, true);
                            address.Country = (string)retVal;
                            ParseField(out retVal, FieldType.Text, xmlRead.GetAttribute("SALBLevel1"), true, 3, true);
                            address.SALBLevel1 = (string)retVal;
                            ParseField(out retVal, FieldType.Text, xmlRead.GetAttribute("SALBLevel2"), true, 3, true);
                            address.SALBLevel2 = (string)retVal;
                            ParseField(out retVal, FieldType.Text, xmlRead.GetAttribute("PhoneNumber"), true, 20, true);
                            address.PhoneNumber = (string)retVal;
                            ParseField(out retVal, FieldType.Text, xmlRead.GetAttribute("Email"), true, 50, true);
                            address.Email = (string)retVal;
                            ParseField(out retVal, FieldType.Text, xmlRead.GetAttribute("CreatedBy"), true, 20, true);
                            address.SetCreatedByImport((string)retVal);

                            lastChild.ChildAddress = address;
                        }
                        else if (xmlRead.Name.CompareTo("Visit") == 0)
                        {
                            // The visit is created for the current child and added to its Visits
                            // list at the end of this branch.
                            Visit visit = new Visit(lastChild);

                            object retVal;

                            // When the child has a birth date, it is passed to the date parser
                            // along with the visit date; without one, the shorter overload is
                            // used. The result is cast to a non-nullable DateTime.
                            if (lastChild.DateOfBirth.HasValue)
                                ParseField(out retVal, FieldType.Date, xmlRead.GetAttribute("Date"), false, lastChild.DateOfBirth.Value, true);
                            else
                                ParseField(out retVal, FieldType.Date, xmlRead.GetAttribute("Date"), false, true);
                            visit.Date = (DateTime)retVal;
                            // Each measurement is parsed with that measurement's AnthroComputation
                            // lower and upper limits passed along.
                            ParseField(out retVal, FieldType.UnsignedFloat, xmlRead.GetAttribute("Weight"), true, AnthroComputation.INPUT_MINWEIGHT, AnthroComputation.INPUT_MAXWEIGHT, true);
                            visit.Weight = (decimal?)retVal;
                            ParseField(out retVal, FieldType.UnsignedFloat, xmlRead.GetAttribute("Height"), true, AnthroComputation.INPUT_MINLENGTHORHEIGHT, AnthroComputation.INPUT_MAXLENGTHORHEIGHT, true);
                            visit.Height = (decimal?)retVal;
                            ParseField(out retVal, FieldType.MeasureType, xmlRead.GetAttribute("IsRecumbent"), false, true);
                            visit.IsRecumbent = (bool)retVal;
                            ParseField(out retVal, FieldType.Boolean, xmlRead.GetAttribute("HasOedema"), false, true);
                            visit.HasOedema = (bool)retVal;
                            ParseField(out retVal, FieldType.UnsignedFloat, xmlRead.GetAttribute("HC"), true, AnthroComputation.INPUT_MINHC, AnthroComputation.INPUT_MAXHC, true);
                            visit.HC = (decimal?)retVal;
                            ParseField(out retVal, FieldType.UnsignedFloat, xmlRead.GetAttribute("MUAC"), true, AnthroComputation.INPUT_MINMUAC, AnthroComputation.INPUT_MAXMUAC, true);
                            visit.MUAC = (decimal?)retVal;
                            ParseField(out retVal, FieldType.UnsignedFloat, xmlRead.GetAttribute("TSF"), true, AnthroComputation.INPUT_MINTSF, AnthroComputation.INPUT_MAXTSF, true);
                            visit.TSF = (decimal?)retVal;
                            ParseField(out retVal, FieldType.UnsignedFloat, xmlRead.GetAttribute("SSF"), true, AnthroComputation.INPUT_MINSSF, AnthroComputation.INPUT_MAXSSF, true);
                            visit.SSF = (decimal?)retVal;

                            bool mmAssessed;
                            bool mmObserved;
                            // Attribute names are built from the milestone's numeric value plus
                            // one, the same rule the exporter uses: the member with value 0 reads
                            // MM1Ass and MM1Obs. Motor.AssessedObservedToMM merges the two
                            // booleans back into one milestone value.
                            foreach (MotorMilestone mm in Enum.GetValues(typeof(MotorMilestone)))
                            {
                                ParseField(out retVal, FieldType.Boolean, xmlRead.GetAttribute(string.Format("MM{0}Ass", (int)mm + 1)), false, true);
                                mmAssessed = (bool)retVal;
                                ParseField(out retVal, FieldType.Boolean, xmlRead.GetAttribute(string.Format("MM{0}Obs", (int)mm + 1)), false, true);
                                mmObserved = (bool)retVal;
                                visit.SetMMValue(mm, Motor.AssessedObservedToMM(mmAssessed, mmObserved));
                            }

                            ParseField(out retVal, FieldType.Text, xmlRead.GetAttribute("Notes"), true, 250, true);
                            visit.Notes = (string)retVal;
                            // The AdditionalData attribute holds the text that
                            // AdditionalData.GetXML produced on export. When present, it is turned
                            // back into an AdditionalData object; when absent, the visit keeps its
                            // default.
                            ParseField(out retVal, FieldType.Text, xmlRead.GetAttribute("AdditionalData"), true, true);
                            if (retVal != null)
                                visit.AdditionalData = new AdditionalData((string)retVal);
                            ParseField(out retVal, FieldType.Text, xmlRead.GetAttribute("CreatedBy"), false, 20, true);
                            visit.SetCreatedByImport((string)retVal);

                            // Goes through the lazy Visits property of the new child, so the list
                            // is created on first use.
                            lastChild.Visits.Add(visit);
                        }
                    }
                }
                catch (Exception)
                {
                    // Every exception inside the loop, from a bad attribute value to a missing
                    // Child element, is reported as the same structure failure; the original
                    // exception is not kept.
                    throw new ImportException(ImportFailureType.InvalidStructure);
                }

                // Do some additional error checking
                foreach (Child child in retList)
                {
                    // This check sits outside the try block, so its ImportException is not
                    // replaced by InvalidStructure. When CheckImportedVisitDates returns false it
                    // has already removed the out-of-order visits, but the import is rejected
                    // anyway.
                    if (!CheckImportedVisitDates(child.Visits))
                        throw new ImportException(ImportFailureType.InvalidFieldValue);
                }
            }

            return retList;
        }

        /// <summary>
        /// Writes a Children root with one Child element per child. Mother, Father and Address
        /// appear only when present, and Visit elements sit inside a Visits element only when the
        /// child has visits. The attribute names match those ImportChildrenFromXML reads, apart
        /// from the result attributes, which the import does not read.
        /// </summary>
        public static void ExportChildrenToXML(BaseDataList<Child> children, string fileName, bool includeResults)
        {
            using(XmlWriter w = XML.GetWriter(fileName))
            {
                // WriteStartDocument(true) writes an XML declaration marked standalone.
                w.WriteStartDocument(true);
                w.WriteStartElement("Children");

                // Shared by all visits; MMToAssessedObserved overwrites them for each milestone
                // before they are written.
                bool assessed = false;
                bool observed = false;

                foreach (Child child in children)
                {
                    w.WriteStartElement("Child");
                    
                    w.WriteAttributeString("DisplayID", ImportExport.WriteField(child.DisplayID, ImportExport.FieldType.UnsignedInteger));
                    w.WriteAttributeString("FirstName", ImportExport.WriteField(child.FirstName, ImportExport.FieldType.Text));
                    w.WriteAttributeString("LastName", ImportExport.WriteField(child.LastName, ImportExport.FieldType.Text));
                    w.WriteAttributeString("DateOfBirth", ImportExport.WriteField(child.DateOfBirth, ImportExport.FieldType.Date));
                    w.WriteAttributeString("DateOfBirthIsApprox", ImportExport.WriteField(child.DateOfBirthIsApprox, ImportExport.FieldType.Boolean));
                    w.WriteAttributeString("Sex", ImportExport.WriteField(child.Sex, ImportExport.FieldType.Gender));
                    w.WriteAttributeString("FollowUpDate", ImportExport.WriteField(child.FollowUpDate, ImportExport.FieldType.Date));
                    w.WriteAttributeString("FollowUpInterval", ImportExport.WriteField(child.FollowUpInterval, ImportExport.FieldType.UnsignedInteger));
                    w.WriteAttributeString("FollowUpRefTo", ImportExport.WriteField(child.FollowUpRefTo, ImportExport.FieldType.Text));
                    w.WriteAttributeString("Notes", ImportExport.WriteField(child.Notes, ImportExport.FieldType.Text));
                    w.WriteAttributeString("CreatedBy", ImportExport.WriteField(child.CreatedBy, ImportExport.FieldType.Text));

                    if (child.ChildMother != null)
                    {
                        w.WriteStartElement("Mother");
                        w.WriteAttributeString("FirstName", ImportExport.WriteField(child.ChildMother.FirstName, ImportExport.FieldType.Text));
                        w.WriteAttributeString("LastName", ImportExport.WriteField(child.ChildMother.LastName, ImportExport.FieldType.Text));
                        w.WriteAttributeString("Height", ImportExport.WriteField(child.ChildMother.Height, ImportExport.FieldType.UnsignedFloat));
                        w.WriteAttributeString("Weight", ImportExport.WriteField(child.ChildMother.Weight, ImportExport.FieldType.UnsignedFloat));
                        w.WriteAttributeString("DateOfBirth", ImportExport.WriteField(child.ChildMother.DateOfBirth, ImportExport.FieldType.Date));
                        w.WriteAttributeString("DateOfBirthIsApprox", ImportExport.WriteField(child.ChildMother.DateOfBirthIsApprox, ImportExport.FieldType.Boolean));
                        w.WriteAttributeString("Notes", ImportExport.WriteField(child.ChildMother.Notes, ImportExport.FieldType.Text));
                        w.WriteAttributeString("CreatedBy", ImportExport.WriteField(child.ChildMother.CreatedBy, ImportExport.FieldType.Text));
                        w.WriteEndElement();
                    }

                    if (child.ChildFather != null)
                    {
                        w.WriteStartElement("Father");
                        w.WriteAttributeString("FirstName", ImportExport.WriteField(child.ChildFather.FirstName, ImportExport.FieldType.Text));
                        w.WriteAttributeString("LastName", ImportExport.WriteField(child.ChildFather.LastName, ImportExport.FieldType.Text));
                        w.WriteAttributeString("Height", ImportExport.WriteField(child.ChildFather.Height, ImportExport.FieldType.UnsignedFloat));
                        w.WriteAttributeString("Weight", ImportExport.WriteField(child.ChildFather.Weight, ImportExport.FieldType.UnsignedFloat));
                        w.WriteAttributeString("DateOfBirth", ImportExport.WriteField(child.ChildFather.DateOfBirth, ImportExport.FieldType.Date));
                        w.WriteAttributeString("DateOfBirthIsApprox", ImportExport.WriteField(child.ChildFather.DateOfBirthIsApprox, ImportExport.FieldType.Boolean));
                        w.WriteAttributeString("Notes", ImportExport.WriteField(child.ChildFather.Notes, ImportExport.FieldType.Text));
                        w.WriteAttributeString("CreatedBy", ImportExport.WriteField(child.ChildFather.CreatedBy, ImportExport.FieldType.Text));
                        w.WriteEndElement();
                    }

                    if (child.ChildAddress != null)
                    {
                        w.WriteStartElement("Address");
                        w.WriteAttributeString("StreetInfo", ImportExport.WriteField(child.ChildAddress.StreetInfo, ImportExport.FieldType.Text));
                        w.WriteAttributeString("Place", ImportExport.WriteField(child.ChildAddress.Place, ImportExport.FieldType.Text));
                        w.WriteAttributeString("ZIP", ImportExport.WriteField(child.ChildAddress.ZIP, ImportExport.FieldType.Text));
                        w.WriteAttributeString("District", ImportExport.WriteField(child.ChildAddress.District, ImportExport.FieldType.Text));
                        w.WriteAttributeString("Province", ImportExport.WriteField(child.ChildAddress.Province, ImportExport.FieldType.Text));
                        w.WriteAttributeString("State", ImportExport.WriteField(child.ChildAddress.AddressState, ImportExport.FieldType.Text));
                        w.WriteAttributeString("Country", ImportExport.WriteField(child.ChildAddress.Country, ImportExport.FieldType.Text));
                        w.WriteAttributeString("SALBLevel1", ImportExport.WriteField(child.ChildAddress.SALBLevel1, ImportExport.FieldType.Text));
                        w.WriteAttributeString("SALBLevel2", ImportExport.WriteField(child.ChildAddress.SALBLevel2, ImportExport.FieldType.Text));
                        w.WriteAttributeString("PhoneNumber", ImportExport.WriteField(child.ChildAddress.PhoneNumber, ImportExport.FieldType.Text));
                        w.WriteAttributeString("Email", ImportExport.WriteField(child.ChildAddress.Email, ImportExport.FieldType.Text));
                        w.WriteAttributeString("CreatedBy", ImportExport.WriteField(child.ChildAddress.CreatedBy, ImportExport.FieldType.Text));
                        w.WriteEndElement();
                    }

                    // The Visits wrapper is left out entirely for a child without visits, so the
                    // file contains no empty Visits element.
                    if (child.Visits.Count > 0)
                    {
                        w.WriteStartElement("Visits");
                        foreach (Visit visit in child.Visits)
                        {
                            w.WriteStartElement("Visit");
                            w.WriteAttributeString("Date", ImportExport.WriteField(visit.Date, ImportExport.FieldType.Date));
                            w.WriteAttributeString("Weight", ImportExport.WriteField(visit.Weight, ImportExport.FieldType.UnsignedFloat));
                            w.WriteAttributeString("Height", ImportExport.WriteField(visit.Height, ImportExport.FieldType.UnsignedFloat));
                            w.WriteAttributeString("IsRecumbent", ImportExport.WriteField(visit.IsRecumbent, ImportExport.FieldType.MeasureType));
                            w.WriteAttributeString("HasOedema", ImportExport.WriteField(visit.HasOedema, ImportExport.FieldType.Boolean));
                            w.WriteAttributeString("HC", ImportExport.WriteField(visit.HC, ImportExport.FieldType.UnsignedFloat));
                            w.WriteAttributeString("MUAC", ImportExport.WriteField(visit.MUAC, ImportExport.FieldType.UnsignedFloat));
                            w.WriteAttributeString("TSF", ImportExport.WriteField(visit.TSF, ImportExport.FieldType.UnsignedFloat));
                            w.WriteAttributeString("SSF", ImportExport.WriteField(visit.SSF, ImportExport.FieldType.UnsignedFloat));

                            // Loops over every MotorMilestone value and names each attribute pair
                            // from the value plus one; value 2 gives MM3Ass and MM3Obs.
                            foreach (MotorMilestone mm in Enum.GetValues(typeof(MotorMilestone)))
                            {
                                Motor.MMToAssessedObserved(visit.GetMMValue(mm), ref assessed, ref observed);
                                w.WriteAttributeString(string.Format("MM{0}Ass", (int)mm + 1), ImportExport.WriteField(assessed, ImportExport.FieldType.Boolean));
                                w.WriteAttributeString(string.Format("MM{0}Obs", (int)mm + 1), ImportExport.WriteField(observed, ImportExport.FieldType.Boolean));
                            }

                            w.WriteAttributeString("Notes", ImportExport.WriteField(visit.Notes, ImportExport.FieldType.Text));
                            // AdditionalData is stored as its own XML text inside one attribute,
                            // and the attribute is omitted when the visit has none.
                            if (visit.AdditionalData != null)
                                w.WriteAttributeString("AdditionalData", ImportExport.WriteField(visit.AdditionalData.GetXML(), ImportExport.FieldType.Text));
                            w.WriteAttributeString("CreatedBy", ImportExport.WriteField(visit.CreatedBy, ImportExport.FieldType.Text));

                            // Result attributes are extra output only; ImportChildrenFromXML does
                            // not read them.
                            if (includeResults)
                            {
                                w.WriteAttributeString("WHZ", ImportExport.WriteField(visit.AnthroResult.ZW4LH, ImportExport.FieldType.UnsignedFloat));
                                w.WriteAttributeString("HAZ", ImportExport.WriteField(visit.AnthroResult.ZLH4A, ImportExport.FieldType.UnsignedFloat));
                                w.WriteAttributeString("WAZ", ImportExport.WriteField(visit.AnthroResult.ZW4A, ImportExport.FieldType.UnsignedFloat));
                                w.WriteAttributeString("BAZ", ImportExport.WriteField(visit.AnthroResult.ZBMI4A, ImportExport.FieldType.UnsignedFloat));
                                w.WriteAttributeString("HCZ", ImportExport.WriteField(visit.AnthroResult.ZHC4A, ImportExport.FieldType.UnsignedFloat));
                                w.WriteAttributeString("MUACZ", ImportExport.WriteField(visit.AnthroResult.ZMUAC4A, ImportExport.FieldType.UnsignedFloat));
                                w.WriteAttributeString("TSFZ", ImportExport.WriteField(visit.AnthroResult.ZTSF4A, ImportExport.FieldType.UnsignedFloat));
                                w.WriteAttributeString("SSFZ", ImportExport.WriteField(visit.AnthroResult.ZSSF4A, ImportExport.FieldType.UnsignedFloat));
                                w.WriteAttributeString("BMI", ImportExport.WriteField(visit.GetBMI(), ImportExport.FieldType.UnsignedFloat));
                            }
                            w.WriteEndElement();
                        }
                        w.WriteEndElement();
                    }
                    w.WriteEndElement();
                }

                w.WriteEndElement();
                w.WriteEndDocument();
            }
        }

        /// <summary>
        /// Reads a tab-separated text file in ISO-8859-1 where each child block starts with a line
        /// whose first character has code 165. Fields read through ParseFieldUpdateWarning update
        /// fieldWarning by reference and are skipped when they do not parse. A bad sex skips the
        /// whole child and a bad visit date skips that visit; both are recorded in fieldErrors,
        /// which keeps at most ten entries. A broken structure, such as a line with too few
        /// columns, fails the whole import with InvalidStructure.
        /// </summary>
        public static BaseDataList<Child> ImportChildrenFromPhaseIDAT(string fileName, out ImportFieldError[] fieldErrors, out bool fieldWarning)
        {
            BaseDataList<Child> retList;

            try
            {
                retList = new BaseDataList<Child>();

                List<ImportFieldError> errors = new List<ImportFieldError>();
                // Set before any parsing because ParseFieldUpdateWarning receives it by reference.
                fieldWarning = false;

                // Counts lines read so far. ReadLineWithCount keeps it in step with the reader, so
                // after reading line n it equals n, and lineNum - 1 is that line's zero-based
                // index.
                int lineNum = 0;

                // ISO-8859-1 decodes each byte as one character with the same code, so the marker
                // test on Peek compares a single byte value.
                using (StreamReader file = new StreamReader(fileName, Encoding.GetEncoding("ISO-8859-1")))
                {
                    bool moreChildren = false;
                    Child lastChild = null;

                    // Skips any lines before the first marker and consumes the marker line itself;
                    // false means the file holds no child block.
                    moreChildren = ReadToNextChildWithCount(file, ref lineNum);
                    while (moreChildren)
                    {
                        // New parent and address objects are created for each block and attached
                        // only if at least one of their fields was read.
                        lastChild = new Child();
                        Mother mother = new Mother();
                        Father father = new Father();
                        Address address = new Address();

                        object retVal;
                        string[] splitLine;

                        // First line of a block: last name, first name and display ID, separated
                        // by tabs. Fewer than three columns throws IndexOutOfRangeException, which
                        // ends as InvalidStructure.
                        splitLine = ReadLineWithCount(file, ref lineNum).Split('\t');
                        if (ParseFieldUpdateWarning(out retVal, FieldType.Text, splitLine[0], true, 50, ref fieldWarning))
                            lastChild.LastName = (string)retVal;
                        if (ParseFieldUpdateWarning(out retVal, FieldType.Text, splitLine[1], true, 50, ref fieldWarning))
                            lastChild.FirstName = (string)retVal;
                        if (ParseFieldUpdateWarning(out retVal, FieldType.UnsignedInteger, splitLine[2], true, ref fieldWarning))
                            lastChild.DisplayID = (int?)retVal;

                        // The sex line must parse. Plain ParseField is used here, so a failure is
                        // recorded as an error and does not touch fieldWarning.
                        if (ParseField(out retVal, FieldType.Gender, ReadLineWithCount(file, ref lineNum), false))
                            lastChild.Sex = (Gender)retVal;
                        else
                        {
                            // The error points at the sex line just read. Only the first ten
                            // errors are kept, but every later failure still skips its child.
                            if (errors.Count < 10)
                                errors.Add(new ImportFieldError(lineNum - 1, "Sex"));
                            // Jumps to the next marker, abandoning this child without adding it to
                            // the result.
                            moreChildren = ReadToNextChildWithCount(file, ref lineNum);
                            continue;
                        }

                        splitLine = ReadLineWithCount(file, ref lineNum).Split('\t');
                        // A true third column means the birth date is unknown, and the date and
                        // approximate flag are ignored. Otherwise column one is the birth date and
                        // column two the approximate flag.
                        if (ParseField(out retVal, FieldType.Boolean, splitLine[2], false, false) &&
                            (bool)retVal == true)
                        {
                            lastChild.DateOfBirth = null;
                        }
                        else
                        {
                            if (ParseFieldUpdateWarning(out retVal, FieldType.Date, splitLine[0], true, ref fieldWarning))
                                lastChild.DateOfBirth = (DateTime?)retVal;
                            if (ParseFieldUpdateWarning(out retVal, FieldType.Boolean, splitLine[1], false, ref fieldWarning))
                                lastChild.DateOfBirthIsApprox = (bool)retVal;
                        }

                        string addInfo = ReadLineWithCount(file, ref lineNum);
                        // The first three characters of the notes line are dropped before parsing.
                        // A line shorter than three characters makes Substring throw, and the
                        // import fails with InvalidStructure.
                        if (ParseFieldUpdateWarning(out retVal, FieldType.Text, addInfo.Substring(3), true, 250, ref fieldWarning))
                            lastChild.Notes = (string)retVal;

                        // Parent measurements line: mother weight, mother height, father weight,
                        // father height. Commas are replaced with points, so "3,5" is parsed as
                        // "3.5".
                        splitLine = ReadLineWithCount(file, ref lineNum).Substring(3).Split('\t');
                        if (ParseFieldUpdateWarning(out retVal, FieldType.UnsignedFloat, splitLine[0].Replace(',', '.'), true, ref fieldWarning))
                            mother.Weight = (decimal?)retVal;
                        if (ParseFieldUpdateWarning(out retVal, FieldType.UnsignedFloat, splitLine[1].Replace(',', '.'), true, ref fieldWarning))
                            mother.Height = (decimal?)retVal;
                        if (ParseFieldUpdateWarning(out retVal, FieldType.UnsignedFloat, splitLine[2].Replace(',', '.'), true, ref fieldWarning))
                            father.Weight = (decimal?)retVal;
                        if (ParseFieldUpdateWarning(out retVal, FieldType.UnsignedFloat, splitLine[3].Replace(',', '.'), true, ref fieldWarning))
                            father.Height = (decimal?)retVal;

                        // Names line: mother first name, last name and birth date, then father
                        // first name, last name and birth date. Parent birth dates use
                        // FieldType.DateSpecial rather than Date.
                        splitLine = ReadLineWithCount(file, ref lineNum).Substring(3).Split('\t');
                        if (ParseFieldUpdateWarning(out retVal, FieldType.Text, splitLine[0], true, 50, ref fieldWarning))
                            mother.FirstName = (string)retVal;
                        if (ParseFieldUpdateWarning(out retVal, FieldType.Text, splitLine[1], true, 50, ref fieldWarning))
                            mother.LastName = (string)retVal;
                        if (ParseFieldUpdateWarning(out retVal, FieldType.DateSpecial, splitLine[2], true, ref fieldWarning))
                            mother.DateOfBirth = (DateTime?)retVal;

                        if (ParseFieldUpdateWarning(out retVal, FieldType.Text, splitLine[3], true, 50, ref fieldWarning))
                            father.FirstName = (string)retVal;
                        if (ParseFieldUpdateWarning(out retVal, FieldType.Text, splitLine[4], true, 50, ref fieldWarning))
                            father.LastName = (string)retVal;
                        if (ParseFieldUpdateWarning(out retVal, FieldType.DateSpecial, splitLine[5], true, ref fieldWarning))
                            father.DateOfBirth = (DateTime?)retVal;

                        // A parent is attached only if at least one of its five read fields is
                        // set; an all-empty block leaves ChildMother or ChildFather unset.
                        if (mother.Weight != null || mother.Height != null || mother.FirstName != null 
                            || mother.LastName != null || mother.DateOfBirth != null)
                            lastChild.ChildMother = mother;
                        if (father.Weight != null || father.Height != null || father.FirstName != null 
                            || father.LastName != null || father.DateOfBirth != null)
                            lastChild.ChildFather = father;

                        // Address line with nine columns in this order: street, place, ZIP, phone,
                        // e-mail, district, province, state, country. The SALB levels have no
                        // column in this format.
                        splitLine = ReadLineWithCount(file, ref lineNum).Substring(3).Split('\t');
                        if (ParseFieldUpdateWarning(out retVal, FieldType.Text, splitLine[0], true, 50, ref fieldWarning))
                            address.StreetInfo = (string)retVal;
                        if (ParseFieldUpdateWarning(out retVal, FieldType.Text, splitLine[1], true, 50, ref fieldWarning))
                            address.Place = (string)retVal;
                        if (ParseFieldUpdateWarning(out retVal, FieldType.Text, splitLine[2], true, 15, ref fieldWarning))
                            address.ZIP = (string)retVal;
                        if (ParseFieldUpdateWarning(out retVal, FieldType.Text, splitLine[3], true, 20, ref fieldWarning))
                            address.PhoneNumber = (string)retVal;
                        if (ParseFieldUpdateWarning(out retVal, FieldType.Text, splitLine[4], true, 50, ref fieldWarning))
                            address.Email = (string)retVal;
                        if (ParseFieldUpdateWarning(out retVal, FieldType.Text, splitLine[5], true, 50, ref fieldWarning))
                            address.District = (string)retVal;
                        if (ParseFieldUpdateWarning(out retVal, FieldType.Text, splitLine[6], true, 50, ref fieldWarning))
                            address.Province = (string)retVal;
                        if (ParseFieldUpdateWarning(out retVal, FieldType.Text, splitLine[7], true, 50, ref fieldWarning))
                            address.AddressState = (string)retVal;
                        if (ParseFieldUpdateWarning(out retVal, FieldType.Text, splitLine[8], true, 50, ref fieldWarning))
                            address.Country = (string)retVal;
                        
                        // Same rule as for the parents: the address is attached only when at least
                        // one column yielded a value.
                        if (address.StreetInfo != null || address.Place != null || address.ZIP != null
                            || address.PhoneNumber != null || address.Email != null || address.District != null
                            || address.Province != null || address.AddressState != null || address.Country != null)
                            lastChild.ChildAddress = address;
                        
                        // Declared outside the loop because it is assigned inside the loop
                        // condition.
                        string line;
                        // Visit lines are read until the next line starts with the same marker
                        // value that ReadToNextChildWithCount looks for, or until an empty line.
                        // Peek checks that marker before ReadLine consumes the line, so the next
                        // child's header is left for ReadToNextChildWithCount. End of file ends
                        // the visits of the last child.
                        while (!file.EndOfStream && file.Peek() != 165 && (line = ReadLineWithCount(file, ref lineNum)).Length > 0)
                        {
                            // Each visit line needs at least 32 tab-separated columns because
                            // column 31 is read below; a shorter line throws and fails the whole
                            // import.
                            Visit visit = new Visit(lastChild);

                            splitLine = line.Split('\t');

                            bool dateParsed;
                            // Column 0 is the visit date, parsed with the child's birth date
                            // passed along when known, as in the XML import.
                            if (lastChild.DateOfBirth.HasValue)
                                dateParsed = ParseField(out retVal, FieldType.Date, splitLine[0], false, lastChild.DateOfBirth.Value, false);
                            else
                                dateParsed = ParseField(out retVal, FieldType.Date, splitLine[0], false, false);
                            if (dateParsed)
                                visit.Date = (DateTime)retVal;
                            else
                            {
                                if (errors.Count < 10)
                                    errors.Add(new ImportFieldError(lineNum - 1, "Date"));
                                // continue returns to the loop condition, which reads the next
                                // line, so the skipped visit is never added.
                                continue; // if there is no date this cannot be a valid visit
                            }
                            // Column 1 is the visit creator. Columns 2 to 9 hold weight, oedema
                            // flag, measure type, height, MUAC, HC, TSF and SSF, each with its
                            // AnthroComputation limits. Columns 10 to 18 are not read.
                            if (ParseFieldUpdateWarning(out retVal, FieldType.Text, splitLine[1], false, 20, ref fieldWarning))
                                visit.SetCreatedByImport((string)retVal);
                            if (ParseFieldUpdateWarning(out retVal, FieldType.UnsignedFloat, splitLine[2].Replace(',', '.'), true, AnthroComputation.INPUT_MINWEIGHT, AnthroComputation.INPUT_MAXWEIGHT, ref fieldWarning))
                                visit.Weight = (decimal?)retVal;
                            if (ParseFieldUpdateWarning(out retVal, FieldType.Boolean, splitLine[3], false, ref fieldWarning))
                                visit.HasOedema = (bool)retVal;
                            if (ParseFieldUpdateWarning(out retVal, FieldType.MeasureType, splitLine[4], false, ref fieldWarning))
                                visit.IsRecumbent = (bool)retVal;
                            if (ParseFieldUpdateWarning(out retVal, FieldType.UnsignedFloat, splitLine[5].Replace(',', '.'), true, AnthroComputation.INPUT_MINLENGTHORHEIGHT, AnthroComputation.INPUT_MAXLENGTHORHEIGHT, ref fieldWarning))
                                visit.Height = (decimal?)retVal;
                            if (ParseFieldUpdateWarning(out retVal, FieldType.UnsignedFloat, splitLine[6].Replace(',', '.'), true, AnthroComputation.INPUT_MINMUAC, AnthroComputation.INPUT_MAXMUAC, ref fieldWarning))
                                visit.MUAC = (decimal?)retVal;
                            if (ParseFieldUpdateWarning(out retVal, FieldType.UnsignedFloat, splitLine[7].Replace(',', '.'), true, AnthroComputation.INPUT_MINHC, AnthroComputation.INPUT_MAXHC, ref fieldWarning))
                                visit.HC = (decimal?)retVal;
                            if (ParseFieldUpdateWarning(out retVal, FieldType.UnsignedFloat, splitLine[8].Replace(',', '.'), true, AnthroComputation.INPUT_MINTSF, AnthroComputation.INPUT_MAXTSF, ref fieldWarning))
                                visit.TSF = (decimal?)retVal;
                            if (ParseFieldUpdateWarning(out retVal, FieldType.UnsignedFloat, splitLine[9].Replace(',', '.'), true, AnthroComputation.INPUT_MINSSF, AnthroComputation.INPUT_MAXSSF, ref fieldWarning))
                                visit.SSF = (decimal?)retVal;

                            bool mmAssessed;
                            bool mmObserved;
                            foreach (MotorMilestone mm in Enum.GetValues(typeof(MotorMilestone)))
                            {
                                // Both flags are reset for each milestone, so a cell that fails to
                                // parse counts as false instead of keeping the previous
                                // milestone's value.
                                mmAssessed = mmObserved = false;
                                // Milestone columns come in pairs starting at column 19: value 0
                                // uses 19 and 20, value 1 uses 21 and 22, and value 5 would use 29
                                // and 30.
                                if (ParseFieldUpdateWarning(out retVal, FieldType.Boolean, splitLine[19 + 2 * (int)mm], false, ref fieldWarning))
                                    mmAssessed = (bool)retVal;
                                if (ParseFieldUpdateWarning(out retVal, FieldType.Boolean, splitLine[20 + 2 * (int)mm], false, ref fieldWarning))
                                    mmObserved = (bool)retVal;
                                visit.SetMMValue(mm, Motor.AssessedObservedToMM(mmAssessed, mmObserved));
                            }

                            // When column 31 holds text, it is stored as additional data: a new
                            // AdditionalData with one section named Imported, holding one text
                            // variable with that content.
                            if (ParseFieldUpdateWarning(out retVal, FieldType.Text, splitLine[31], true, ref fieldWarning))
                            {
                                visit.AdditionalData = new AdditionalData();
                                visit.AdditionalData.Sections.Add(new Section("Imported", "Data imported from external file."));
                                visit.AdditionalData.Sections[0].Variables.Add(new VelleRa.BLL.Core.Data.Text("Additional information", string.Empty, (string)retVal));
                            }

                            lastChild.Visits.Add(visit);
                        }

                        // The child is added after all its visit lines are read; the loop stopped
                        // at a marker line, an empty line or the end of the file.
                        retList.Add(lastChild);

                        moreChildren = ReadToNextChildWithCount(file, ref lineNum);
                    }
                }

                // Do some additional error checking
                foreach (Child child in retList)
                {
                    // The check removes visits that are out of date order. Unlike the XML import,
                    // this is only reported, with line number -1, and the import continues.
                    if (!CheckImportedVisitDates(child.Visits) && errors.Count < 10)
                        errors.Add(new ImportFieldError(-1, "Date"));
                }

                fieldErrors = errors.ToArray();
            }
            catch (ImportException)
            {
                // An ImportException passes through unchanged so the generic handler below does
                // not overwrite its failure type.
                throw;
            }
            catch (Exception)
            {
                // Any other failure, such as a missing column, a null line at the end of a
                // truncated block or a bad Substring, is reported as InvalidStructure.
                throw new ImportException(ImportFailureType.InvalidStructure);
            }

            return retList;
        }

        /// <summary>
        /// Reads and discards lines until the next line starts with the character code 165, then
        /// consumes that marker line and returns true; at the end of the file it returns false. For
        /// lines "a", "b" and then a marker line, it reads all three, adds 3 to lineNumber and
        /// returns true.
        /// </summary>
        private static bool ReadToNextChildWithCount(StreamReader sr, ref int lineNumber)
        {
            // Peek looks at the next character without consuming it, so the marker line is still
            // unread when the loop stops.
            while (!sr.EndOfStream && sr.Peek() != 165)
                ReadLineWithCount(sr, ref lineNumber);

            // Not being at the end of the stream here means Peek found the marker.
            if (!sr.EndOfStream)
            {
                ReadLineWithCount(sr, ref lineNumber);
                return true;
            }

            return false;
        }

        /// <summary>
        /// All reads go through here so the line counter stays exact. The counter rises before the
        /// read, so it also counts a final call that returns null at the end of the file.
        /// </summary>
        private static string ReadLineWithCount(StreamReader sr, ref int lineNumber)
        {
            lineNumber++;
            return sr.ReadLine();
        }

        #endregion

        #endregion

        #region Helper

        /// <summary>
        /// Copies one data row into the fields by reference, so the row constructor and
        /// LoadFromDatabase share one mapping. Nullable columns go through DBHelper. ChildID,
        /// DateOfBirthIsApprox, Sex, IsArchived, CreatedBy and LastUpdatedAt are cast directly, so
        /// a DBNull in any of them throws InvalidCastException.
        /// </summary>
        private static void LoadFieldsFromDataRow(
            DataRow dr,
            ref int childID,
            ref int? displayID,
            ref string firstName,
            ref string lastName,
            ref DateTime? dateOfBirth,
            ref bool dateOfBirthIsApprox,
            ref Gender sex,
            ref int? motherID,
            ref int? fatherID,
            ref int? addressID,
            ref string notes,
            ref DateTime? followUpDate,
            ref int? followUpInterval,
            ref string followUpRefTo,
            ref bool isArchived,
            ref string createdBy,
            ref string lastUpdatedBy,
            ref DateTime lastUpdatedAt)
        {
            childID = (int)dr["ChildID"];
            displayID = DBHelper.GetNullableInt(dr["DisplayID"]);
            firstName = DBHelper.GetNullableString(dr["FirstName"]);
            lastName = DBHelper.GetNullableString(dr["LastName"]);
            dateOfBirth = DBHelper.GetNullableDateTime(dr["DateOfBirth"]);
            dateOfBirthIsApprox = (bool)dr["DateOfBirthIsApprox"];
            // Sex is stored as a bool column and mapped back to Gender here.
            sex = Global.BoolToGender((bool)dr["Sex"]);
            motherID = DBHelper.GetNullableInt(dr["MotherID"]);
            fatherID = DBHelper.GetNullableInt(dr["FatherID"]);
            addressID = DBHelper.GetNullableInt(dr["AddressID"]);
            notes = DBHelper.GetNullableString(dr["Notes"]);
            followUpDate = DBHelper.GetNullableDateTime(dr["FollowUpDate"]);
            followUpInterval = DBHelper.GetNullableInt(dr["FollowUpInterval"]);
            followUpRefTo = DBHelper.GetNullableString(dr["FollowUpRefTo"]);
            isArchived = (bool)dr["IsArchived"];
            createdBy = (string)dr["CreatedBy"];
            lastUpdatedBy = DBHelper.GetNullableString(dr["LastUpdatedBy"]);
            lastUpdatedAt = (DateTime)dr["LastUpdatedAt"];
        }

        /// <summary>
        /// Walks the visits in list order and removes each visit whose date part is not later than
        /// the previous visit's date part; it returns true when nothing was removed. lastDate moves
        /// on even for removed visits: for days 5, 3 and 4, the day-3 visit is removed and the
        /// day-4 visit kept. With two visits on the same day, at any times, the second is removed.
        /// </summary>
        private static bool CheckImportedVisitDates(BaseDataList<Visit> visits)
        {
            List<Visit> deleteVisits = new List<Visit>();

            // Starts at DateTime.MinValue, so the first visit is kept unless its date is
            // DateTime.MinValue itself.
            DateTime lastDate = DateTime.MinValue;
            foreach (Visit visit in visits)
            {
                if (visit.Date.Date <= lastDate) // Remember that visits are sorted by date.
                    deleteVisits.Add(visit);
                lastDate = visit.Date.Date;
            }

            // Removal happens in a second pass after enumeration has finished, so the list is not
            // changed while it is being enumerated.
            foreach (Visit delVisit in deleteVisits)
                visits.Remove(delVisit);

            return deleteVisits.Count == 0;
        }

        #endregion

        #region Import/Export enumerations

        /// <summary>
        /// Column and field names for import and export. The delimited export uses each member's
        /// name as its column header, so the member names are part of the file format as well as
        /// their order.
        /// </summary>
        public enum Field : int
        {
            // Attention! If these values are changed, the Import template will be wrong

            // Child data
            DisplayID,
            FirstName,
            LastName,
            DateOfBirth,
            DateOfBirthIsApprox,
            Sex,
            ChildNotes,
            FollowUpDate,
            FollowUpInterval,
            FollowUpRefTo,
            ChildCreatedBy,

            // Mother data
            MotherFirstName,
            MotherLastName,
            MotherHeight,
            MotherWeight,
            MotherDateOfBirth,
            MotherDateOfBirthIsApprox,
            MotherNotes,
            MotherCreatedBy,

            // Father data
            FatherFirstName,
            FatherLastName,
            FatherHeight,
            FatherWeight,
            FatherDateOfBirth,
            FatherDateOfBirthIsApprox,
            FatherNotes,
            FatherCreatedBy,

            // Address data
            AddressStreetInfo,
            AddressPlace,
            AddressZIP,
            AddressDistrict,
            AddressProvince,
            AddressState,
            AddressCountry,
            AddressSALBLevel1,
            AddressSALBLevel2,
            AddressPhoneNumber,
            AddressEmail,
            AddressCreatedBy,

            // Visit data
            Date,
            Weight,
            Height,
            IsRecumbent,
            HasOedema,
            HC,
            MUAC,
            TSF,
            SSF,
            MM1Ass,
            MM1Obs,
            MM2Ass,
            MM2Obs,
            MM3Ass,
            MM3Obs,
            MM4Ass,
            MM4Obs,
            MM5Ass,
            MM5Obs,
            MM6Ass,
            MM6Obs,
            Notes,
            /// <summary>
            /// AdditionalData has no column in the delimited export; each extra variable gets its
            /// own column there instead.
            /// </summary>
            AdditionalData,
            CreatedBy,
            /// <summary>
            /// The result members from WHZ onward are written only when results are requested.
            /// </summary>
            WHZ,
            HAZ,
            WAZ,
            BAZ,
            HCZ,
            MUACZ,
            TSFZ,
            SSFZ,
            BMI,
        }

        #endregion
    }
}
