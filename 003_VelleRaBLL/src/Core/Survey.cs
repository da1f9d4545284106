/*
 * Survey is a business object that holds one survey's settings and a lazily loaded list of Record
 * objects, and saves both through DAL.Core.Surveys inside a transaction supplied by the caller.
 * Surveys reach this class in five ways: from the database, from delimited files and XML documents
 * that this class also writes, from a Phase I WNS text file, or from a DataTable whose columns the
 * caller maps to Field members. Each importer builds a new Survey in the Added state, parses every
 * value through ParseField or ParseFieldUpdateWarning, and adds new records to Records, so nothing
 * is stored until ApplyDataChanges runs. The Field enum ties the formats together: its numbers are
 * column positions for delimited import, and its names are column headers for delimited export.
 */
#region Using Directives

using System;
using System.Collections.Generic;
using System.IO;
using System.Text;
using System.Data;
using System.Xml;

using VelleRa.BLL.Core;
using VelleRa.BLL.Core.Data;
using static VelleRa.BLL.Tools.ImportExport;
using VelleRa.BLL.Tools;

#endregion

namespace VelleRa.BLL.Core
{
    /// <summary>
    /// Relies on the base class for the protected state field, the State property, SetModified and
    /// Reload. This class overrides LoadFromDatabase and ApplyDataChanges so that the base class's
    /// change tracking can load and save the survey row. Records are tracked separately in their
    /// own BaseDataList, and GlobalState combines the two.
    /// </summary>
    public class Survey : BaseBusinessObject
    {
        #region Enums

        /// <summary>
        /// Each member's integer value is the zero-based column position that
        /// ImportSurveysFromDelimitedFile reads. Its name is the header that
        /// ExportSurveyToDelimitedFile writes. Reordering or renumbering members therefore changes
        /// both file layouts at once, and files written before the change will no longer import.
        /// CreateSurveyFromExternalData uses the members only as keys of a column-name mapping, so
        /// their numbers do not matter there.
        /// </summary>
        public enum Field
        {
            /// <summary>
            /// Columns 0 to 4 hold survey-level values, which are repeated on every row of a
            /// delimited file. The delimited importer compares SurveyName and SurveyNotes between
            /// rows to decide where one survey's rows end and the next survey's rows begin.
            /// </summary>
            SurveyName                  = 0,
            SurveyNotes                 = 1,
            AdditionalDataDef           = 2,
            SurveyOptions               = 3,
            SurveyCreatedBy             = 4,
            /// <summary>
            /// From Date onward, each column holds one value of a single Record.
            /// </summary>
            Date                        = 5,
            Cluster                     = 6,
            Team                        = 7,
            DisplayID                   = 8,
            Household                   = 9,
            WeightingFactor             = 10,
            FirstName                   = 11,
            LastName                    = 12,
            DateOfBirth                 = 13,
            DateOfBirthIsApprox         = 14,
            Age                         = 15,
            Sex                         = 16,
            Weight                      = 17,
            Height                      = 18,
            IsRecumbent                 = 19,
            HasOedema                   = 20,
            HC                          = 21,
            MUAC                        = 22,
            TSF                         = 23,
            SSF                         = 24,
            /// <summary>
            /// The milestone columns come in groups of three (Ass, Obs, Rep), in milestone order.
            /// The delimited importer finds each group by offset, as MM1Ass + 3 times the
            /// milestone's integer value. The groups must therefore stay contiguous, equally sized
            /// and in this order.
            /// </summary>
            MM1Ass                      = 25,
            MM1Obs                      = 26,
            MM1Rep                      = 27,
            MM2Ass                      = 28,
            MM2Obs                      = 29,
            MM2Rep                      = 30,
            MM3Ass                      = 31,
            MM3Obs                      = 32,
            MM3Rep                      = 33,
            MM4Ass                      = 34,
            MM4Obs                      = 35,
            MM4Rep                      = 36,
            MM5Ass                      = 37,
            MM5Obs                      = 38,
            MM5Rep                      = 39,
            MM6Ass                      = 40,
            MM6Obs                      = 41,
            MM6Rep                      = 42,
            Notes                       = 43,
            AdditionalData              = 44,
            /// <summary>
            /// CreatedBy has value 45 and is the last column the delimited importer reads. For that
            /// reason the importer rejects any table with fewer than 46 columns.
            /// </summary>
            CreatedBy                   = 45,
            /// <summary>
            /// AgeInMonths and the six StateSpecial members sit between the file columns and the
            /// export-only block. In this class they appear only as keys in the mapping passed to
            /// CreateSurveyFromExternalData. That method converts AgeInMonths to days and passes
            /// each StateSpecial value to Motor.SetPhaseICodeToRecord.
            /// </summary>
            AgeInMonths                 = 46,
            MM1StateSpecial             = 47,
            MM2StateSpecial             = 48,
            MM3StateSpecial             = 49,
            MM4StateSpecial             = 50,
            MM5StateSpecial             = 51,
            MM6StateSpecial             = 52,
            WHZ                         = 53,  // export-only fields start here
            HAZ                         = 54,
            WAZ                         = 55,
            BAZ                         = 56,
            HCZ                         = 57,
            MUACZ                       = 58,
            TSFZ                        = 59,
            SSFZ                        = 60,
            BMI                         = 61,
            /// <summary>
            /// The delimited exporter always writes the location columns, but adds them after the
            /// optional result columns. Their positions in the output therefore shift by nine when
            /// results are left out.
            /// </summary>
            District                    = 62,
            Province                    = 63,
            AddressState                = 64,
            Country                     = 65,
            SALBLevel1                  = 66,
            SALBLevel2                  = 67,
        }

        // Fields that *must* be specified before an import can begin
        private static readonly Field[] _IMPORT_MANDATORYFIELDS = { Field.Sex }; 

        #endregion

        #region Fields

        /// <summary>
        /// Holds int.MinValue until a new survey is saved; ApplyDataChanges then stores the ID
        /// returned by Surveys.Add.
        /// </summary>
        private int _surveyID;
        private string _name;
        private string _notes;
        /// <summary>
        /// Definition of the extra per-record variables. The public constructor never leaves this
        /// null, but LoadFieldsFromDataRow sets it to null when the database column is null.
        /// </summary>
        private AdditionalData _additionalDataDef;
        /// <summary>
        /// LoadFieldsFromDataRow likewise sets this to null when the stored Options column is null.
        /// ApplyDataChanges and both exporters call GetXML on it.
        /// </summary>
        private SurveyOptions _options;
        private bool _isArchived;
        private string _createdBy;
        private string _lastUpdatedBy;
        private DateTime _lastUpdatedAt;
        /// <summary>
        /// Filled on first use by the Records getter and set back to null by LoadFromDatabase.
        /// While it is null, GlobalState and ApplyDataChanges consider only the survey's own state.
        /// </summary>
        private BaseDataList<Record> _records;

        #endregion

        #region Constructors

        public Survey(AdditionalData addDataTemplate)
        {
            _surveyID = int.MinValue;
            _name = string.Empty;
            _notes = null;
            if (addDataTemplate != null) _additionalDataDef = addDataTemplate;
            else _additionalDataDef = new AdditionalData();
            _isArchived = false;
            _createdBy = null;
            _lastUpdatedBy = null;
            _lastUpdatedAt = Global.UNDEFINEDDATE;
            _options = new SurveyOptions();
            state = DataState.Added;
        }

        /// <summary>
        /// Loads an existing survey. LoadFromDatabase throws ArgumentException when no row has this
        /// ID, so construction fails for a missing survey. The state is set to Unchanged only after
        /// the load succeeds.
        /// </summary>
        public Survey(int surveyID)
        {
            _surveyID = surveyID;
            LoadFromDatabase();
            state = DataState.Unchanged;
        }

        /// <summary>
        /// Used by GetAllSurveys to build a survey from a row already fetched by a list query, so
        /// no further database call is made for each survey.
        /// </summary>
        private Survey(DataRow dr)
        {
            LoadFieldsFromDataRow(dr, ref _surveyID, ref _name, ref _notes, ref _additionalDataDef, ref _options,
                                  ref _isArchived, ref _createdBy, ref _lastUpdatedBy, ref _lastUpdatedAt);
            state = DataState.Unchanged;
        }

        #endregion

        #region Properties

        public int SurveyID
        {
            get { return _surveyID; }
        }

        /// <summary>
        /// This setter and the others below store the value and then call SetModified. None of them
        /// validate the value; text length and format are checked only by the importers' parse
        /// calls.
        /// </summary>
        public string Name
        {
            get { return _name; }
            set
            {
                _name = value;
                SetModified();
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

        public AdditionalData AdditionalDataDef
        {
            get { return _additionalDataDef; }
            set
            {
                _additionalDataDef = value;
                SetModified();
            }
        }

        public SurveyOptions Options
        {
            get { return _options; }
            set
            {
                _options = value;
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
        /// Set by SetCreatedByImport or by a database load. ApplyDataChanges also fills it with the
        /// current user's name when it saves a new survey that has none.
        /// </summary>
        public string CreatedBy
        {
            get { return _createdBy; }
        }

        /// <summary>
        /// Written by ApplyDataChanges on each update and restored by a load; it stays null for a
        /// survey that has never been updated.
        /// </summary>
        public string LastUpdatedBy
        {
            get { return _lastUpdatedBy; }
        }

        public DateTime LastUpdatedAt
        {
            get { return _lastUpdatedAt; }
        }

        /// <summary>
        /// Reports the survey's own state when records were never loaded. Otherwise the survey
        /// state and the record list's state are combined, so an edit to any record alone makes the
        /// survey look changed.
        /// </summary>
        public DataState GlobalState
        {
            get
            {
                if (_records == null) return State;
                // Casts both states to int and reports whichever is larger. The numeric order of
                // the DataState members therefore decides which state takes precedence.
                return (DataState)Math.Max((int)State, (int)_records.State);
            }
        }

        /// <summary>
        /// The first read loads records through Record.GetRecordsForSurvey. For an unsaved survey
        /// this call still happens, with _surveyID at int.MinValue. Later reads return the same
        /// list object until LoadFromDatabase clears it.
        /// </summary>
        public BaseDataList<Record> Records
        {
            get
            {
                if (_records == null) _records = Record.GetRecordsForSurvey(this);
                return _records;
            }
        }

        #endregion

        #region Data Methods

        /// <summary>
        /// Writes the survey row according to its state, then the loaded records, all inside the
        /// caller's transaction. The caller owns commit and rollback.
        /// </summary>
        public override void ApplyDataChanges(IDbTransaction trx)
        {
            switch (state)
            {
                case DataState.Added:
                    // An importer may already have set the creator through SetCreatedByImport.
                    // Only a missing creator falls back to the current user's name.
                    if (_createdBy == null) _createdBy = Global.CurrentUser.UserName;
                    // The same timestamp is kept in the field and sent to the database, so
                    // LastUpdatedAt matches the stored row without a reload.
                    _lastUpdatedAt = DateTime.Now;
                    // The returned ID replaces int.MinValue before the record list is applied
                    // below. _surveyID therefore already holds the new ID when
                    // _records.ApplyDataChanges runs in the same call.
                    _surveyID = DAL.Core.Surveys.Add(trx, _name, _notes, _additionalDataDef.GetXML(),
                                                     _options.GetXML(), _isArchived, _createdBy, _lastUpdatedAt);
                    break;

                case DataState.Updated:
                    // Updates record the current user as the last editor. CreatedBy is not passed
                    // to Surveys.Update.
                    _lastUpdatedBy = Global.CurrentUser.UserName;
                    _lastUpdatedAt = DateTime.Now;
                    DAL.Core.Surveys.Update(trx, _surveyID, _name, _notes, _additionalDataDef.GetXML(),
                                            _options.GetXML(), _isArchived, _lastUpdatedBy, _lastUpdatedAt);
                    break;

                case DataState.Deleted:
                    DAL.Core.Surveys.Delete(trx, _surveyID);
                    // Replacing the list with an empty one means the block below applies no record
                    // changes for a deleted survey, whatever records were loaded or edited before.
                    _records = new BaseDataList<Record>();
                    break;
            }

            // Records are written only if they were loaded or created. An untouched lazy list is
            // never fetched just to save it. UnfilterAll runs on the list before its changes are
            // applied.
            if (_records != null)
            {
                _records.UnfilterAll();
                _records.ApplyDataChanges(trx);
            }

            // The survey's own state is reset only after both the row and the records are written.
            // An exception from either write leaves the state as it was.
            state = DataState.Unchanged;
        }

        /// <summary>
        /// Reloads from the database only when the survey already exists there (not Added) and
        /// something in it or its records has changed. A new survey is left as it is, and an
        /// unchanged one avoids a database call.
        /// </summary>
        public void DiscardDataChanges()
        {
            if (state != DataState.Added && GlobalState != DataState.Unchanged) Reload();
        }

        /// <summary>
        /// Fills every field from the first row returned by Surveys.Get for the current _surveyID.
        /// </summary>
        protected override void LoadFromDatabase()
        {
            DataTable data = DAL.Core.Surveys.Get(_surveyID);
            // An unknown ID throws ArgumentException. The Survey(int) constructor lets this
            // propagate, so no object is built.
            if (data.Rows.Count == 0) throw new ArgumentException("No survey exists with the given ID.");

            LoadFieldsFromDataRow(data.Rows[0], ref _surveyID, ref _name, ref _notes, ref _additionalDataDef,
                                  ref _options, ref _isArchived, ref _createdBy, ref _lastUpdatedBy,
                                  ref _lastUpdatedAt);
            // Clearing the record list makes the next Records access fetch the records again. A
            // reload therefore also discards unsaved record edits.
            _records = null;
        }

        #endregion

        #region Public Methods

        /// <summary>
        /// Returns one more than the highest cluster number among the records and skips records
        /// without one; with no numbered records it returns 1. For clusters 3, none and 7 the
        /// result is 8, and gaps are not reused: clusters 1 and 5 give 6. Reading Records may load
        /// the records from the database first.
        /// </summary>
        public int GetNewClusterID()
        {
            int max = 0;
            foreach (Record record in Records)
            {
                if (record.Cluster.HasValue && record.Cluster.Value > max) max = record.Cluster.Value;
            }
            return max + 1;
        }

        /// <summary>
        /// Same rule for Team. Duplicate team numbers do not matter because only the maximum is
        /// kept: teams 2, 2 and 4 give 5.
        /// </summary>
        public int GetNewTeamID()
        {
            int max = 0;
            foreach (Record record in Records)
            {
                if (record.Team.HasValue && record.Team.Value > max) max = record.Team.Value;
            }
            return max + 1;
        }

        /// <summary>
        /// Same rule for DisplayID; a survey whose only record has no DisplayID gets 1.
        /// </summary>
        public int GetNewRecordID()
        {
            int max = 0;
            foreach (Record record in Records)
            {
                if (record.DisplayID.HasValue && record.DisplayID.Value > max) max = record.DisplayID.Value;
            }
            return max + 1;
        }

        /// <summary>
        /// Same rule for Household, counting only records that have a household number.
        /// </summary>
        public int GetNewHouseholdID()
        {
            int max = 0;
            foreach (Record record in Records)
            {
                if (record.Household.HasValue && record.Household.Value > max) max = record.Household.Value;
            }
            return max + 1;
        }

        /// <summary>
        /// Lets importers carry a creator name over from the file. A null name keeps the current
        /// value. Unlike the property setters, this method does not call SetModified.
        /// </summary>
        public void SetCreatedByImport(string userName)
        {
            if (userName != null) _createdBy = userName;
        }

        #endregion

        #region Static Methods

        /// <summary>
        /// Builds one Survey for each row returned by Surveys.GetList, passing inArchive straight
        /// through. Records are not loaded until a survey's Records is read, and an empty table
        /// gives an empty list.
        /// </summary>
        public static BaseDataList<Survey> GetAllSurveys(bool inArchive)
        {
            BaseDataList<Survey> surveys = new BaseDataList<Survey>();
            DataTable data = DAL.Core.Surveys.GetList(inArchive);
            foreach (DataRow dr in data.Rows) surveys.Add(new Survey(dr));
            return surveys;
        }

        #endregion

        #region Static Delimited Import/Export Methods

        /// <summary>
        /// Reads a file in the layout written by ExportSurveyToDelimitedFile. Columns are picked by
        /// their Field position rather than by header, and the method returns new, unsaved surveys.
        /// Any parse or cast failure anywhere in the file discards everything built so far and
        /// throws ImportException with InvalidStructure, so there is never a partial result.
        /// </summary>
        public static BaseDataList<Survey> ImportSurveysFromDelimitedFile(string fileName, char separator)
        {
            DataTable data;

            try
            {
                data = Delimited.ParseFile(fileName, separator, true);
            }
            catch (Exception)
            {
                // Any failure to open or split the file is reported as InvalidStructure; the
                // original exception is not kept.
                throw new ImportException(ImportFailureType.InvalidStructure);
            }

            // Columns 0 to 45 (up to CreatedBy) are read by position, so a table with fewer than
            // 46 columns is rejected before any row is read. Extra columns are ignored, including
            // the results, location and additional data columns that the exporter appends.
            if (data.Columns.Count < (int)Survey.Field.CreatedBy + 1) throw new ImportException(ImportFailureType.InvalidStructure);

            BaseDataList<Survey> surveys = new BaseDataList<Survey>();
            
            // Holds the survey for the current run of rows. It is declared outside the loop so
            // that it survives between rows and consecutive rows can be grouped.
            Survey survey = null;

            try
            {
                // Each row yields exactly one Record. Every row also repeats the survey-level
                // columns, but only the first row of a run uses them beyond the name and notes.
                foreach (DataRow row in data.Rows)
                {
                    object curValue; 

                    // Each cell is cast to string. A cell that is not a string throws
                    // InvalidCastException, which the outer catch turns into InvalidStructure.
                    ParseField(out curValue, FieldType.Text, (string)row[(int)Survey.Field.SurveyName], false, 50, true);
                    string name = (string)curValue;
                    ParseField(out curValue, FieldType.Text, (string)row[(int)Survey.Field.SurveyNotes], true, 250, true);
                    string notes = (string)curValue;

                    // A new survey starts whenever the name or notes differ from those of the
                    // previous row's survey, so only adjacent rows are grouped. Rows for A, A, B,
                    // A produce three surveys, with the last A kept apart from the first. The
                    // survey-level columns after the notes are read only on the first row of each
                    // run.
                    if (survey == null || name != survey.Name || notes != survey.Notes)
                    {
                        // Both Survey(AdditionalData) and the private Survey(DataRow) accept a
                        // bare null inside this class, so the cast is needed to pick the template
                        // constructor. A null template gives an empty definition.
                        survey = new Survey((AdditionalData)null);
                        survey.Name = name;
                        survey.Notes = notes;

                        ParseField(out curValue, FieldType.Text, (string)row[(int)Survey.Field.AdditionalDataDef], true, true);
                        // An empty cell keeps the empty definition created by the constructor.
                        if (curValue != null) survey.AdditionalDataDef = new AdditionalData((string)curValue);

                        ParseField(out curValue, FieldType.Text, (string)row[(int)Survey.Field.SurveyOptions], true, true);
                        if (curValue != null) survey.Options = new SurveyOptions((string)curValue);

                        ParseField(out curValue, FieldType.Text, (string)row[(int)Survey.Field.SurveyCreatedBy], true, 20, true);
                        // A null creator leaves CreatedBy null, so ApplyDataChanges will fill in
                        // the current user when the survey is saved.
                        survey.SetCreatedByImport((string)curValue);

                        surveys.Add(survey);
                    }

                    // The record is bound to the current run's survey. Each value below is parsed
                    // and assigned in column order; the boolean result of ParseField is not
                    // checked, and only exceptions stop the import.
                    Record record = new Record(survey);
                    ParseField(out curValue, FieldType.Date, (string)row[(int)Survey.Field.Date], true, true);
                    record.Date = (DateTime?)curValue;
                    ParseField(out curValue, FieldType.UnsignedInteger, (string)row[(int)Survey.Field.Cluster], true, true);
                    record.Cluster = (int?)curValue;
                    ParseField(out curValue, FieldType.UnsignedInteger, (string)row[(int)Survey.Field.Team], true, true);
                    record.Team = (int?)curValue;
                    ParseField(out curValue, FieldType.UnsignedInteger, (string)row[(int)Survey.Field.DisplayID], true, true);
                    record.DisplayID = (int?)curValue;
                    ParseField(out curValue, FieldType.UnsignedInteger, (string)row[(int)Survey.Field.Household], true, true);
                    record.Household = (int?)curValue;
                    ParseField(out curValue, FieldType.UnsignedFloat, (string)row[(int)Survey.Field.WeightingFactor],
                               true, 0, decimal.MaxValue, -1, true);
                    // WeightingFactor is assigned only when the cell has a value, so an empty cell
                    // leaves the Record's own default.
                    if (curValue != null) record.WeightingFactor = ((decimal?)curValue).Value;
                    ParseField(out curValue, FieldType.Text, (string)row[(int)Survey.Field.FirstName], true, 50, true);
                    record.FirstName = (string)curValue;
                    ParseField(out curValue, FieldType.Text, (string)row[(int)Survey.Field.LastName], true, 50, true);
                    record.LastName = (string)curValue;
                    ParseField(out curValue, FieldType.Date, (string)row[(int)Survey.Field.DateOfBirth], true, true);
                    record.DateOfBirth = (DateTime?)curValue;
                    ParseField(out curValue, FieldType.Boolean, (string)row[(int)Survey.Field.DateOfBirthIsApprox],
                               false, true);
                    // DateOfBirthIsApprox is unboxed to a non-nullable bool. An empty cell that
                    // parses to null makes the cast throw, which fails the whole import.
                    record.DateOfBirthIsApprox = (bool)curValue;
                    ParseField(out curValue, FieldType.UnsignedFloat, (string)row[(int)Survey.Field.Age], true,
                               null, null, -1, true);
                    record.Age = (decimal?)curValue;
                    // Sex is also unboxed to a non-nullable Gender, so every row needs a parsable
                    // value; IsRecumbent below follows the same rule.
                    ParseField(out curValue, FieldType.Gender, (string)row[(int)Survey.Field.Sex], false, true);
                    record.Sex = (Gender)curValue;
                    // Measurements are parsed with range bounds taken from the INPUT_ constants in
                    // AnthroComputation. Any null result is stored as it is.
                    ParseField(out curValue, FieldType.UnsignedFloat, (string)row[(int)Survey.Field.Weight], true,
                               AnthroComputation.INPUT_MINWEIGHT, AnthroComputation.INPUT_MAXWEIGHT, true);
                    record.Weight = (decimal?)curValue;
                    ParseField(out curValue, FieldType.UnsignedFloat, (string)row[(int)Survey.Field.Height], true,
                               AnthroComputation.INPUT_MINLENGTHORHEIGHT, AnthroComputation.INPUT_MAXLENGTHORHEIGHT, true);
                    record.Height = (decimal?)curValue;
                    ParseField(out curValue, FieldType.MeasureType, (string)row[(int)Survey.Field.IsRecumbent], false,
                               true);
                    record.IsRecumbent = (bool)curValue;
                    ParseField(out curValue, FieldType.Boolean, (string)row[(int)Survey.Field.HasOedema], true, true);
                    record.HasOedema = (bool?)curValue;
                    ParseField(out curValue, FieldType.UnsignedFloat, (string)row[(int)Survey.Field.HC], true,
                               AnthroComputation.INPUT_MINHC, AnthroComputation.INPUT_MAXHC, true);
                    record.HC = (decimal?)curValue;
                    ParseField(out curValue, FieldType.UnsignedFloat, (string)row[(int)Survey.Field.MUAC], true,
                               AnthroComputation.INPUT_MINMUAC, AnthroComputation.INPUT_MAXMUAC, true);
                    record.MUAC = (decimal?)curValue;
                    ParseField(out curValue, FieldType.UnsignedFloat, (string)row[(int)Survey.Field.TSF], true,
                               AnthroComputation.INPUT_MINTSF, AnthroComputation.INPUT_MAXTSF, true);
                    record.TSF = (decimal?)curValue;
                    ParseField(out curValue, FieldType.UnsignedFloat, (string)row[(int)Survey.Field.SSF], true,
                               AnthroComputation.INPUT_MINSSF, AnthroComputation.INPUT_MAXSSF, true);
                    record.SSF = (decimal?)curValue;

                    // Milestone columns are found by offset. For a milestone whose integer value
                    // is 2, the reads use columns 25 + 6 = 31, 32 and 33, which are MM3Ass, MM3Obs
                    // and MM3Rep. Motor.AssessedObservedToMM merges the assessed and observed
                    // flags into one milestone value; it is the reverse of MMToAssessedObserved,
                    // which the exporters use.
                    foreach (MotorMilestone mm in Enum.GetValues(typeof(MotorMilestone)))
                    {
                        ParseField(out curValue, FieldType.Boolean,
                                   (string)row[(int)Survey.Field.MM1Ass + 3 * (int)mm], false, true);
                        bool assessed = (bool)curValue;
                        ParseField(out curValue, FieldType.Boolean,
                                   (string)row[(int)Survey.Field.MM1Obs + 3 * (int)mm], false, true);
                        bool observed = (bool)curValue;
                        record.SetMMValue(mm, Motor.AssessedObservedToMM(assessed, observed));
                        ParseField(out curValue, FieldType.Boolean,
                                   (string)row[(int)Survey.Field.MM1Rep + 3 * (int)mm], false, true);
                        record.SetMMIsReportedValue(mm, (bool)curValue);
                    }

                    ParseField(out curValue, FieldType.Text, (string)row[(int)Survey.Field.Notes], true, 250, true);
                    record.Notes = (string)curValue;
                    ParseField(out curValue, FieldType.Text, (string)row[(int)Survey.Field.AdditionalData], true, true);
                    // A record's additional data is stored as XML text in one cell and rebuilt
                    // only when that cell is present.
                    if (curValue != null) record.AdditionalData = new AdditionalData((string)curValue);
                    ParseField(out curValue, FieldType.Text, (string)row[(int)Survey.Field.CreatedBy], false, 20, true);
                    record.SetCreatedByImport((string)curValue);

                    // On a new survey, the first add through Records calls
                    // Record.GetRecordsForSurvey once to create the list.
                    survey.Records.Add(record);
                }
            }
            catch (Exception)
            {
                // A failure in any row also discards the surveys already built from earlier rows.
                throw new ImportException(ImportFailureType.InvalidStructure);
            }

            return surveys;
        }

        /// <summary>
        /// Writes one row for each record of a single survey and repeats the survey-level values on
        /// every row. Columns follow the order of the Field enum, so ImportSurveysFromDelimitedFile
        /// can read the output back using the first 46 columns. Additional data variables become
        /// extra named columns at the end.
        /// </summary>
        public static void ExportSurveyToDelimitedFile(Survey survey, string fileName, char separator, bool includeResults)
        {
            DataTable data = new DataTable();

            // Columns are named after Field members and added in enum order. That order is what
            // lets the importer rely on column positions.
            data.Columns.Add(new DataColumn(Field.SurveyName.ToString()));
            data.Columns.Add(new DataColumn(Field.SurveyNotes.ToString()));
            data.Columns.Add(new DataColumn(Field.AdditionalDataDef.ToString()));
            data.Columns.Add(new DataColumn(Field.SurveyOptions.ToString()));
            data.Columns.Add(new DataColumn(Field.SurveyCreatedBy.ToString()));
            data.Columns.Add(new DataColumn(Field.Date.ToString()));
            data.Columns.Add(new DataColumn(Field.Cluster.ToString()));
            data.Columns.Add(new DataColumn(Field.Team.ToString()));
            data.Columns.Add(new DataColumn(Field.DisplayID.ToString()));
            data.Columns.Add(new DataColumn(Field.Household.ToString()));
            data.Columns.Add(new DataColumn(Field.WeightingFactor.ToString()));
            data.Columns.Add(new DataColumn(Field.FirstName.ToString()));
            data.Columns.Add(new DataColumn(Field.LastName.ToString()));
            data.Columns.Add(new DataColumn(Field.DateOfBirth.ToString()));
            data.Columns.Add(new DataColumn(Field.DateOfBirthIsApprox.ToString()));
            data.Columns.Add(new DataColumn(Field.Age.ToString()));
            data.Columns.Add(new DataColumn(Field.Sex.ToString()));
            data.Columns.Add(new DataColumn(Field.Weight.ToString()));
            data.Columns.Add(new DataColumn(Field.Height.ToString()));
            data.Columns.Add(new DataColumn(Field.IsRecumbent.ToString()));
            data.Columns.Add(new DataColumn(Field.HasOedema.ToString()));
            data.Columns.Add(new DataColumn(Field.HC.ToString()));
            data.Columns.Add(new DataColumn(Field.MUAC.ToString()));
            data.Columns.Add(new DataColumn(Field.TSF.ToString()));
            data.Columns.Add(new DataColumn(Field.SSF.ToString()));
            data.Columns.Add(new DataColumn(Field.MM1Ass.ToString()));
            data.Columns.Add(new DataColumn(Field.MM1Obs.ToString()));
            data.Columns.Add(new DataColumn(Field.MM1Rep.ToString()));
            data.Columns.Add(new DataColumn(Field.MM2Ass.ToString()));
            data.Columns.Add(new DataColumn(Field.MM2Obs.ToString()));
            data.Columns.Add(new DataColumn(Field.MM2Rep.ToString()));
            data.Columns.Add(new DataColumn(Field.MM3Ass.ToString()));
            data.Columns.Add(new DataColumn(Field.MM3Obs.ToString()));
            data.Columns.Add(new DataColumn(Field.MM3Rep.ToString()));
            data.Columns.Add(new DataColumn(Field.MM4Ass.ToString()));
            data.Columns.Add(new DataColumn(Field.MM4Obs.ToString()));
            data.Columns.Add(new DataColumn(Field.MM4Rep.ToString()));
            data.Columns.Add(new DataColumn(Field.MM5Ass.ToString()));
            data.Columns.Add(new DataColumn(Field.MM5Obs.ToString()));
            data.Columns.Add(new DataColumn(Field.MM5Rep.ToString()));
            data.Columns.Add(new DataColumn(Field.MM6Ass.ToString()));
            data.Columns.Add(new DataColumn(Field.MM6Obs.ToString()));
            data.Columns.Add(new DataColumn(Field.MM6Rep.ToString()));
            data.Columns.Add(new DataColumn(Field.Notes.ToString()));
            data.Columns.Add(new DataColumn(Field.AdditionalData.ToString()));
            data.Columns.Add(new DataColumn(Field.CreatedBy.ToString()));

            // include the computed results...
            if (includeResults)
            {
                // Result columns are added only when requested. They come before the location
                // columns, so the positions from District onward depend on includeResults.
                data.Columns.Add(new DataColumn(Field.WHZ.ToString()));
                data.Columns.Add(new DataColumn(Field.HAZ.ToString()));
                data.Columns.Add(new DataColumn(Field.WAZ.ToString()));
                data.Columns.Add(new DataColumn(Field.BAZ.ToString()));
                data.Columns.Add(new DataColumn(Field.HCZ.ToString()));
                data.Columns.Add(new DataColumn(Field.MUACZ.ToString()));
                data.Columns.Add(new DataColumn(Field.TSFZ.ToString()));
                data.Columns.Add(new DataColumn(Field.SSFZ.ToString()));
                data.Columns.Add(new DataColumn(Field.BMI.ToString()));
            }

            data.Columns.Add(new DataColumn(Field.District.ToString()));
            data.Columns.Add(new DataColumn(Field.Province.ToString()));
            data.Columns.Add(new DataColumn(Field.AddressState.ToString()));
            data.Columns.Add(new DataColumn(Field.Country.ToString()));
            data.Columns.Add(new DataColumn(Field.SALBLevel1.ToString()));
            data.Columns.Add(new DataColumn(Field.SALBLevel2.ToString()));

            DataRow row;
            // These two flags are reused for every milestone of every record and passed by ref to
            // Motor.MMToAssessedObserved before each pair of columns is written.
            bool assessed = false;
            bool observed = false;

            // get a list of existing fields...
            List<string> existingFieldNames = new List<string>();
            // The names used so far are passed to GetDataStructure, and each key it returns
            // becomes an extra column header. DataColumnCollection.Add throws on a duplicate
            // column name, so those keys must not repeat any header already present.
            foreach (DataColumn field in data.Columns) existingFieldNames.Add(field.ColumnName);

            // The survey's definition alone decides the extra columns, so every row has the same
            // set of additional columns.
            Dictionary<string, VariableDescriptor> additional = survey.AdditionalDataDef.GetDataStructure(
                existingFieldNames);

            foreach (KeyValuePair<string, VariableDescriptor> pair in additional)
            {
                data.Columns.Add(new DataColumn(pair.Key));
            }

            // Reading Records may first load the records from the database.
            foreach (Record record in survey.Records)
            {
                row = data.NewRow();

                row[Field.SurveyName.ToString()] = ImportExport.WriteField(survey.Name, FieldType.Text);
                row[Field.SurveyNotes.ToString()] = ImportExport.WriteField(survey.Notes, FieldType.Text);
                row[Field.AdditionalDataDef.ToString()] = ImportExport.WriteField(survey.AdditionalDataDef.GetXML(), FieldType.Text);
                row[Field.SurveyOptions.ToString()] = ImportExport.WriteField(survey.Options.GetXML(), FieldType.Text);
                row[Field.SurveyCreatedBy.ToString()] = ImportExport.WriteField(survey.CreatedBy, FieldType.Text);
                row[Field.Date.ToString()] = ImportExport.WriteField(record.Date, FieldType.Date);
                row[Field.Cluster.ToString()] = ImportExport.WriteField(record.Cluster, FieldType.UnsignedInteger);
                row[Field.Team.ToString()] = ImportExport.WriteField(record.Team, FieldType.UnsignedInteger);
                row[Field.DisplayID.ToString()] = ImportExport.WriteField(record.DisplayID, FieldType.UnsignedInteger);
                row[Field.Household.ToString()] = ImportExport.WriteField(record.Household, FieldType.UnsignedInteger);
                row[Field.WeightingFactor.ToString()] = ImportExport.WriteField(record.WeightingFactor, 
                      FieldType.UnsignedFloat);
                row[Field.FirstName.ToString()] = ImportExport.WriteField(record.FirstName, FieldType.Text);
                row[Field.LastName.ToString()] = ImportExport.WriteField(record.LastName, FieldType.Text);
                row[Field.DateOfBirth.ToString()] = ImportExport.WriteField(record.DateOfBirth, FieldType.Date);
                row[Field.DateOfBirthIsApprox.ToString()] = ImportExport.WriteField(record.DateOfBirthIsApprox, 
                      FieldType.Boolean);
                // The Age column is filled from GetAgeInDays, not from the stored Age property.
                row[Field.Age.ToString()] = ImportExport.WriteField(record.GetAgeInDays(), FieldType.UnsignedFloat);
                row[Field.Sex.ToString()] = ImportExport.WriteField(record.Sex, FieldType.Gender);
                row[Field.Weight.ToString()] = ImportExport.WriteField(record.Weight, FieldType.UnsignedFloat);
                row[Field.Height.ToString()] = ImportExport.WriteField(record.Height, FieldType.UnsignedFloat);
                row[Field.IsRecumbent.ToString()] = ImportExport.WriteField(record.IsRecumbent, FieldType.MeasureType);
                row[Field.HasOedema.ToString()] = ImportExport.WriteField(record.HasOedema, FieldType.Boolean);
                row[Field.HC.ToString()] = ImportExport.WriteField(record.HC, FieldType.UnsignedFloat);
                row[Field.MUAC.ToString()] = ImportExport.WriteField(record.MUAC, FieldType.UnsignedFloat);
                row[Field.TSF.ToString()] = ImportExport.WriteField(record.TSF, FieldType.UnsignedFloat);
                row[Field.SSF.ToString()] = ImportExport.WriteField(record.SSF, FieldType.UnsignedFloat);

                // Each milestone value is split into assessed and observed flags, written as two
                // columns, and followed by the milestone's reported flag.
                Motor.MMToAssessedObserved(record.MM1, ref assessed, ref observed);
                row[Field.MM1Ass.ToString()] = ImportExport.WriteField(assessed, FieldType.Boolean);
                row[Field.MM1Obs.ToString()] = ImportExport.WriteField(observed, FieldType.Boolean);
                row[Field.MM1Rep.ToString()] = ImportExport.WriteField(record.MM1IsReported, FieldType.Boolean);
                Motor.MMToAssessedObserved(record.MM2, ref assessed, ref observed);
                row[Field.MM2Ass.ToString()] = ImportExport.WriteField(assessed, FieldType.Boolean);
                row[Field.MM2Obs.ToString()] = ImportExport.WriteField(observed, FieldType.Boolean);
                row[Field.MM2Rep.ToString()] = ImportExport.WriteField(record.MM2IsReported, FieldType.Boolean);
                Motor.MMToAssessedObserved(record.MM3, ref assessed, ref observed);
                row[Field.MM3Ass.ToString()] = ImportExport.WriteField(assessed, FieldType.Boolean);
                row[Field.MM3Obs.ToString()] = ImportExport.WriteField(observed, FieldType.Boolean);
                row[Field.MM3Rep.ToString()] = ImportExport.WriteField(record.MM3IsReported, FieldType.Boolean);
                Motor.MMToAssessedObserved(record.MM4, ref assessed, ref observed);
                row[Field.MM4Ass.ToString()] = ImportExport.WriteField(assessed, FieldType.Boolean);
                row[Field.MM4Obs.ToString()] = ImportExport.WriteField(observed, FieldType.Boolean);
                row[Field.MM4Rep.ToString()] = ImportExport.WriteField(record.MM4IsReported, FieldType.Boolean);
                Motor.MMToAssessedObserved(record.MM5, ref assessed, ref observed);
                row[Field.MM5Ass.ToString()] = ImportExport.WriteField(assessed, FieldType.Boolean);
                row[Field.MM5Obs.ToString()] = ImportExport.WriteField(observed, FieldType.Boolean);
                row[Field.MM5Rep.ToString()] = ImportExport.WriteField(record.MM5IsReported, FieldType.Boolean);
                Motor.MMToAssessedObserved(record.MM6, ref assessed, ref observed);
                row[Field.MM6Ass.ToString()] = ImportExport.WriteField(assessed, FieldType.Boolean);
                row[Field.MM6Obs.ToString()] = ImportExport.WriteField(observed, FieldType.Boolean);
                row[Field.MM6Rep.ToString()] = ImportExport.WriteField(record.MM6IsReported, FieldType.Boolean);

                row[Field.Notes.ToString()] = ImportExport.WriteField(record.Notes, FieldType.Text);
                // A record without additional data writes null through WriteField instead of
                // calling GetXML.
                row[Field.AdditionalData.ToString()] = ImportExport.WriteField(record.AdditionalData == null ? null : record.AdditionalData.GetXML(), FieldType.Text);
                row[Field.CreatedBy.ToString()] = ImportExport.WriteField(record.CreatedBy, FieldType.Text);

                row[Field.District.ToString()] = ImportExport.WriteField(record.District, FieldType.Text);
                row[Field.Province.ToString()] = ImportExport.WriteField(record.Province, FieldType.Text);
                row[Field.AddressState.ToString()] = ImportExport.WriteField(record.AddressState, FieldType.Text);
                row[Field.Country.ToString()] = ImportExport.WriteField(record.Country, FieldType.Text);
                row[Field.SALBLevel1.ToString()] = ImportExport.WriteField(record.SALBLevel1Name, FieldType.Text);
                row[Field.SALBLevel2.ToString()] = ImportExport.WriteField(record.SALBLevel2Name, FieldType.Text);
                
                // Results come from record.AnthroResult and GetBMI. They are read only when
                // includeResults is true, which is also the only case in which their columns
                // exist.
                if (includeResults)
                {
                    row[Field.WHZ.ToString()] = ImportExport.WriteField(record.AnthroResult.ZW4LH, FieldType.UnsignedFloat);
                    row[Field.HAZ.ToString()] = ImportExport.WriteField(record.AnthroResult.ZLH4A, FieldType.UnsignedFloat);
                    row[Field.WAZ.ToString()] = ImportExport.WriteField(record.AnthroResult.ZW4A, FieldType.UnsignedFloat);
                    row[Field.BAZ.ToString()] = ImportExport.WriteField(record.AnthroResult.ZBMI4A, FieldType.UnsignedFloat);
                    row[Field.HCZ.ToString()] = ImportExport.WriteField(record.AnthroResult.ZHC4A, FieldType.UnsignedFloat);
                    row[Field.MUACZ.ToString()] = ImportExport.WriteField(record.AnthroResult.ZMUAC4A, FieldType.UnsignedFloat);
                    row[Field.TSFZ.ToString()] = ImportExport.WriteField(record.AnthroResult.ZTSF4A, FieldType.UnsignedFloat);
                    row[Field.SSFZ.ToString()] = ImportExport.WriteField(record.AnthroResult.ZSSF4A, FieldType.UnsignedFloat);
                    row[Field.BMI.ToString()] = ImportExport.WriteField(record.GetBMI(), FieldType.UnsignedFloat);
                }

                // Extra cells stay empty for records without additional data. A variable whose
                // string value is null also leaves its cell empty.
                if (record.AdditionalData != null)
                {
                    foreach (KeyValuePair<string, VelleRa.BLL.Core.Data.VariableDescriptor> pair in additional)
                    {
                        string fieldValue = record.AdditionalData.GetVariableValueAsString(pair.Value);
                        if (fieldValue != null) row[pair.Key] = fieldValue;
                    }
                }

                data.Rows.Add(row);
            }

            // The whole table is built in memory, and the file is written only once all rows
            // exist.
            Delimited.WriteToFile(data, fileName, separator, true, false);
        }

        #endregion

        #region Static XML Import/Export Methods

        /// <summary>
        /// Reads the document written by ExportSurveysToXML by visiting every node in turn. A
        /// Survey element with attributes starts a new survey, and each Record element adds a
        /// record to the most recent survey. Any failure discards all results and throws
        /// ImportException with InvalidStructure; the using block disposes the reader in every
        /// case.
        /// </summary>
        public static BaseDataList<Survey> ImportSurveysFromXML(string fileName)
        {
            BaseDataList<Survey> surveys = new BaseDataList<Survey>();
            
            Survey survey = null;

            using (XmlReader reader = XML.GetReader(fileName))
            {
                try
                {
                    while (reader.Read())
                    {
                        // CompareTo returns 0 only for names the current culture treats as equal,
                        // so the enclosing Surveys and Records elements are not matched. The
                        // HasAttributes test stops a closing Survey tag, which carries no
                        // attributes, from starting another survey.
                        if (reader.Name.CompareTo("Survey") == 0 && reader.HasAttributes)
                        {
                            // The cast selects the template constructor, as in the delimited
                            // importer. The survey starts with an empty definition and default
                            // options.
                            survey = new Survey((AdditionalData)null);

                            object curValue;

                            ParseField(out curValue, FieldType.Text, reader.GetAttribute("Name"), false, 50, true);
                            survey.Name = (string)curValue;
                            ParseField(out curValue, FieldType.Text, reader.GetAttribute("Notes"), true, 250, true);
                            survey.Notes = (string)curValue;
                            ParseField(out curValue, FieldType.Text, reader.GetAttribute("AdditionalDataDef"), true, true);
                            if (curValue != null) survey.AdditionalDataDef = new AdditionalData((string)curValue);
                            ParseField(out curValue, FieldType.Text, reader.GetAttribute("Options"), true, true);
                            if (curValue != null)survey.Options = new SurveyOptions((string)curValue);
                            ParseField(out curValue, FieldType.Text, reader.GetAttribute("CreatedBy"), true, 20, true);
                            survey.SetCreatedByImport((string)curValue);

                            surveys.Add(survey);
                        }
                        else if (reader.Name.CompareTo("Record") == 0)
                        {
                            // Each record is bound to the Survey element read most recently before
                            // it.
                            Record record = new Record(survey);

                            object curValue;

                            // Location attributes are parsed only when present, so documents
                            // without them leave the record's location values as they are.
                            if (reader.GetAttribute("District") != null)
                            {
                                ParseField(out curValue, FieldType.Text, reader.GetAttribute("District"), true, 50, true);
                                record.District = (string)curValue;
                            }
                            if (reader.GetAttribute("Province") != null)
                            {
                                ParseField(out curValue, FieldType.Text, reader.GetAttribute("Province"), true, 50, true);
                                record.Province = (string)curValue;
                            }
                            if (reader.GetAttribute("AddressState") != null)
                            {
                                ParseField(out curValue, FieldType.Text, reader.GetAttribute("AddressState"), true, 50,
                                           true);
                                record.AddressState = (string)curValue;
                            }
                            if (reader.GetAttribute("Country") != null)
                            {
                                ParseField(out curValue, FieldType.Text, reader.GetAttribute("Country"), true, 50, true);
                                record.Country = (string)curValue;
                            }
                            if (reader.GetAttribute("SALBLevel1") != null)
                            {
                                ParseField(out curValue, FieldType.Text, reader.GetAttribute("SALBLevel1"), true, 50, true);
                                record.SALBLevel1Name = (string)curValue;
                            }
                            if (reader.GetAttribute("SALBLevel2") != null)
                            {
                                ParseField(out curValue, FieldType.Text, reader.GetAttribute("SALBLevel2"), true, 50, true);
                                record.SALBLevel2Name = (string)curValue;
                            }
                            // The remaining attributes are read unconditionally.
                            // XmlReader.GetAttribute returns null for a missing attribute, and
                            // that null goes straight to ParseField.
                            ParseField(out curValue, FieldType.Date, reader.GetAttribute("Date"), true, true);
                            record.Date = (DateTime?)curValue;
                            ParseField(out curValue, FieldType.UnsignedInteger, reader.GetAttribute("Cluster"), true, true);
                            record.Cluster = (int?)curValue;
                            ParseField(out curValue, FieldType.UnsignedInteger, reader.GetAttribute("Team"), true, true);
                            record.Team = (int?)curValue;
                            ParseField(out curValue, FieldType.UnsignedInteger, reader.GetAttribute("DisplayID"), true, true);
                            record.DisplayID = (int?)curValue;
                            ParseField(out curValue, FieldType.UnsignedInteger, reader.GetAttribute("Household"), true, true);
                            record.Household = (int?)curValue;
                            // As in the delimited importer, WeightingFactor is assigned only when
                            // a value is present.
                            ParseField(out curValue, FieldType.UnsignedFloat, reader.GetAttribute("WeightingFactor"), 
                                       true, 0, decimal.MaxValue, -1, true);
                            if (curValue != null) record.WeightingFactor = ((decimal?)curValue).Value;
                            ParseField(out curValue, FieldType.Text, reader.GetAttribute("FirstName"), true, 50, true);
                            record.FirstName = (string)curValue;
                            ParseField(out curValue, FieldType.Text, reader.GetAttribute("LastName"), true, 50, true);
                            record.LastName = (string)curValue;
                            ParseField(out curValue, FieldType.Date, reader.GetAttribute("DateOfBirth"), true, true);
                            record.DateOfBirth = (DateTime?)curValue;
                            ParseField(out curValue, FieldType.Boolean, reader.GetAttribute("DateOfBirthIsApprox"),
                                       false, true);
                            // DateOfBirthIsApprox, Sex and IsRecumbent are unboxed to non-nullable
                            // types. A missing or empty attribute for any of them makes the cast
                            // throw and fails the whole import.
                            record.DateOfBirthIsApprox = (bool)curValue;
                            ParseField(out curValue, FieldType.UnsignedFloat, reader.GetAttribute("Age"), true,
                                       null, null, -1, true);
                            record.Age = (decimal?)curValue;
                            ParseField(out curValue, FieldType.Gender, reader.GetAttribute("Sex"), false, true);
                            record.Sex = (Gender)curValue;
                            ParseField(out curValue, FieldType.UnsignedFloat, reader.GetAttribute("Weight"), true,
                                       AnthroComputation.INPUT_MINWEIGHT, AnthroComputation.INPUT_MAXWEIGHT, true);
                            record.Weight = (decimal?)curValue;
                            ParseField(out curValue, FieldType.UnsignedFloat, reader.GetAttribute("Height"), true,
                                       AnthroComputation.INPUT_MINLENGTHORHEIGHT, AnthroComputation.INPUT_MAXLENGTHORHEIGHT, true);
                            record.Height = (decimal?)curValue;
                            ParseField(out curValue, FieldType.MeasureType, reader.GetAttribute("IsRecumbent"), false,
                                       true);
                            record.IsRecumbent = (bool)curValue;
                            ParseField(out curValue, FieldType.Boolean, reader.GetAttribute("HasOedema"), false,
                                       true);
                            record.HasOedema = (bool?)curValue;
                            ParseField(out curValue, FieldType.UnsignedFloat, reader.GetAttribute("HC"), true,
                                       AnthroComputation.INPUT_MINHC, AnthroComputation.INPUT_MAXHC, true);
                            record.HC = (decimal?)curValue;
                            ParseField(out curValue, FieldType.UnsignedFloat, reader.GetAttribute("MUAC"), true,
                                       AnthroComputation.INPUT_MINMUAC, AnthroComputation.INPUT_MAXMUAC, true);
                            record.MUAC = (decimal?)curValue;
                            ParseField(out curValue, FieldType.UnsignedFloat, reader.GetAttribute("TSF"), true,
                                       AnthroComputation.INPUT_MINTSF, AnthroComputation.INPUT_MAXTSF, true);
                            record.TSF = (decimal?)curValue;
                            ParseField(out curValue, FieldType.UnsignedFloat, reader.GetAttribute("SSF"), true,
                                       AnthroComputation.INPUT_MINSSF, AnthroComputation.INPUT_MAXSSF, true);
                            record.SSF = (decimal?)curValue;

                            // Attribute names are built from the milestone's integer value plus
                            // one. A milestone with value 0 reads MM1Ass, MM1Obs and MM1Rep, which
                            // are the names ExportSurveysToXML writes.
                            foreach (MotorMilestone mm in Enum.GetValues(typeof(MotorMilestone)))
                            {
                                ParseField(out curValue, FieldType.Boolean, 
                                           reader.GetAttribute(string.Format("MM{0}Ass", ((int)mm + 1).ToString())), false, true);
                                bool assessed = (bool)curValue;
                                ParseField(out curValue, FieldType.Boolean, 
                                           reader.GetAttribute(string.Format("MM{0}Obs", ((int)mm + 1).ToString())), false, true);
                                bool observed = (bool)curValue;
                                record.SetMMValue(mm, Motor.AssessedObservedToMM(assessed, observed));
                                ParseField(out curValue, FieldType.Boolean, 
                                           reader.GetAttribute(string.Format("MM{0}Rep", ((int)mm + 1).ToString())), false, true);
                                record.SetMMIsReportedValue(mm, (bool)curValue);
                            }

                            ParseField(out curValue, FieldType.Text, reader.GetAttribute("Notes"), true, 250, true);
                            record.Notes = (string)curValue;
                            ParseField(out curValue, FieldType.Text, reader.GetAttribute("AdditionalData"), true, true);
                            // A record's additional data is rebuilt from its XML text only when
                            // the attribute is present.
                            if (curValue != null) record.AdditionalData = new AdditionalData((string)curValue);
                            ParseField(out curValue, FieldType.Text, reader.GetAttribute("CreatedBy"), false, 20, true);
                            record.SetCreatedByImport((string)curValue);

                            survey.Records.Add(record);
                        }
                    }
                }
                catch (Exception)
                {
                    throw new ImportException(ImportFailureType.InvalidStructure);
                }
            }

            return surveys;
        }

        /// <summary>
        /// Writes all the given surveys into one Surveys root element. Each survey's values become
        /// attributes of a Survey element, and each record becomes an attribute-only Record element
        /// inside a Records element.
        /// </summary>
        public static void ExportSurveysToXML(BaseDataList<Survey> surveys, string fileName, bool includeResults)
        {
            using (XmlWriter writer = XML.GetWriter(fileName))
            {
                // Passing true to WriteStartDocument marks the document as standalone in the XML
                // declaration.
                writer.WriteStartDocument(true);
                writer.WriteStartElement("Surveys");

                bool assessed = false;
                bool observed = false;

                foreach (Survey survey in surveys)
                {
                    writer.WriteStartElement("Survey");

                    writer.WriteAttributeString("Name", ImportExport.WriteField(survey.Name, FieldType.Text));
                    writer.WriteAttributeString("Notes", ImportExport.WriteField(survey.Notes, FieldType.Text));

                    // The definition attribute is omitted when it is null. On import, the survey
                    // then keeps the empty definition from its constructor.
                    if (survey.AdditionalDataDef != null)
                        writer.WriteAttributeString("AdditionalDataDef", 
                            ImportExport.WriteField(survey.AdditionalDataDef.GetXML(), FieldType.Text));
                    writer.WriteAttributeString("Options", ImportExport.WriteField(survey.Options.GetXML(), FieldType.Text));
                    writer.WriteAttributeString("CreatedBy", ImportExport.WriteField(survey.CreatedBy, FieldType.Text));

                    // A survey with no records gets no Records element. The importer does not need
                    // one, since it matches only Record elements.
                    if (survey.Records.Count > 0)
                    {
                        writer.WriteStartElement("Records");

                        foreach (Record record in survey.Records)
                        {
                            writer.WriteStartElement("Record");

                            writer.WriteAttributeString("Date", ImportExport.WriteField(record.Date, FieldType.Date));
                            writer.WriteAttributeString("Cluster", ImportExport.WriteField(record.Cluster, FieldType.UnsignedInteger));
                            writer.WriteAttributeString("Team", ImportExport.WriteField(record.Team, FieldType.UnsignedInteger));
                            writer.WriteAttributeString("DisplayID", ImportExport.WriteField(record.DisplayID, FieldType.UnsignedInteger));
                            writer.WriteAttributeString("Household", ImportExport.WriteField(record.Household, FieldType.UnsignedInteger));
                            writer.WriteAttributeString("WeightingFactor", ImportExport.WriteField(record.WeightingFactor,
                                  FieldType.UnsignedFloat));
                            writer.WriteAttributeString("FirstName", ImportExport.WriteField(record.FirstName, FieldType.Text));
                            writer.WriteAttributeString("LastName", ImportExport.WriteField(record.LastName, FieldType.Text));
                            writer.WriteAttributeString("DateOfBirth", ImportExport.WriteField(record.DateOfBirth, FieldType.Date));
                            writer.WriteAttributeString("DateOfBirthIsApprox", ImportExport.WriteField(record.DateOfBirthIsApprox, FieldType.Boolean));
                            // Age is written in days from GetAgeInDays, the same source the
                            // delimited exporter uses.
                            writer.WriteAttributeString("Age", ImportExport.WriteField(record.GetAgeInDays(), FieldType.UnsignedFloat));
                            writer.WriteAttributeString("Sex", ImportExport.WriteField(record.Sex, FieldType.Gender));
                            writer.WriteAttributeString("Weight", ImportExport.WriteField(record.Weight, FieldType.UnsignedFloat));
                            writer.WriteAttributeString("Height", ImportExport.WriteField(record.Height, FieldType.UnsignedFloat));
                            writer.WriteAttributeString("IsRecumbent", ImportExport.WriteField(record.IsRecumbent, FieldType.MeasureType));
                            writer.WriteAttributeString("HasOedema", ImportExport.WriteField(record.HasOedema, FieldType.Boolean));
                            writer.WriteAttributeString("HC", ImportExport.WriteField(record.HC, FieldType.UnsignedFloat));
                            writer.WriteAttributeString("MUAC", ImportExport.WriteField(record.MUAC, FieldType.UnsignedFloat));
                            writer.WriteAttributeString("TSF", ImportExport.WriteField(record.TSF, FieldType.UnsignedFloat));
                            writer.WriteAttributeString("SSF", ImportExport.WriteField(record.SSF, FieldType.UnsignedFloat));

                            // Milestones are written by iterating the MotorMilestone enum with
                            // GetMMValue and GetMMIsReportedValue. The names are built the same
                            // way the importer builds them.
                            foreach (MotorMilestone mm in Enum.GetValues(typeof(MotorMilestone)))
                            {
                                Motor.MMToAssessedObserved(record.GetMMValue(mm), ref assessed, ref observed);
                                writer.WriteAttributeString(string.Format("MM{0}Ass", ((int)mm + 1).ToString()), ImportExport.WriteField(assessed, FieldType.Boolean));
                                writer.WriteAttributeString(string.Format("MM{0}Obs", ((int)mm + 1).ToString()), ImportExport.WriteField(observed, FieldType.Boolean));
                                writer.WriteAttributeString(string.Format("MM{0}Rep", ((int)mm + 1).ToString()), ImportExport.WriteField(record.GetMMIsReportedValue(mm), FieldType.Boolean));
                            }

                            writer.WriteAttributeString("Notes", ImportExport.WriteField(record.Notes, FieldType.Text));

                            // The AdditionalData attribute is written only for records that have
                            // additional data.
                            if (record.AdditionalData != null)
                                writer.WriteAttributeString("AdditionalData", 
                                    ImportExport.WriteField(record.AdditionalData.GetXML(), FieldType.Text));

                            writer.WriteAttributeString("CreatedBy", ImportExport.WriteField(record.CreatedBy, FieldType.Text));

                            writer.WriteAttributeString("District", ImportExport.WriteField(record.District, FieldType.Text));
                            writer.WriteAttributeString("Province", ImportExport.WriteField(record.Province, FieldType.Text));
                            writer.WriteAttributeString("AddressState", ImportExport.WriteField(record.AddressState, FieldType.Text));
                            writer.WriteAttributeString("Country", ImportExport.WriteField(record.Country, FieldType.Text));
                            writer.WriteAttributeString("SALBLevel1", ImportExport.WriteField(record.SALBLevel1Name, FieldType.Text));
                            writer.WriteAttributeString("SALBLevel2", ImportExport.WriteField(record.SALBLevel2Name, FieldType.Text));

                            // Result attributes are written only when requested;
                            // ImportSurveysFromXML does not read them back.
                            if (includeResults)
                            {
                                writer.WriteAttributeString("WHZ", ImportExport.WriteField(record.AnthroResult.ZW4LH, FieldType.UnsignedFloat));
                                writer.WriteAttributeString("HAZ", ImportExport.WriteField(record.AnthroResult.ZLH4A, FieldType.UnsignedFloat));
                                writer.WriteAttributeString("WAZ", ImportExport.WriteField(record.AnthroResult.ZW4A, FieldType.UnsignedFloat));
                                writer.WriteAttributeString("BAZ", ImportExport.WriteField(record.AnthroResult.ZBMI4A, FieldType.UnsignedFloat));
                                writer.WriteAttributeString("HCZ", ImportExport.WriteField(record.AnthroResult.ZHC4A, FieldType.UnsignedFloat));
                                writer.WriteAttributeString("MUACZ", ImportExport.WriteField(record.AnthroResult.ZMUAC4A, FieldType.UnsignedFloat));
                                writer.WriteAttributeString("TSFZ", ImportExport.WriteField(record.AnthroResult.ZTSF4A, FieldType.UnsignedFloat));
                                writer.WriteAttributeString("SSFZ", ImportExport.WriteField(record.AnthroResult.ZSSF4A, FieldType.UnsignedFloat));
                                writer.WriteAttributeString("BMI", ImportExport.WriteField(record.GetBMI(), FieldType.UnsignedFloat));
                            }

                            writer.WriteEndElement(); // END: <Record> element
                        }

                        writer.WriteEndElement(); // END: <Records> element
                    }

                    writer.WriteEndElement(); // END: <Survey> element
                }

                writer.WriteEndElement(); // END: <Surveys> must always have a closing tag...
                writer.WriteEndDocument();
            }
        }

        #endregion

        #region Static Phase I WNS Import Method

        /// <summary>
        /// Reads a tab-separated Phase I WNS text file in ISO-8859-1 into one new survey named
        /// after the file. The file is read twice. The first pass skips the record rows and uses
        /// the sections marked by lines starting with character 0xA5 to collect settings and custom
        /// field definitions. The stream is then rewound so the record rows at the top can be read.
        /// A bad optional value only sets fieldWarning, while a bad Sex adds an entry to
        /// fieldErrors and skips that record.
        /// </summary>
        public static Survey ImportSurveyFromPhaseIWNS(string fileName, 
                          out ImportFieldError[] fieldErrors, out bool fieldWarning)
        {
            Survey survey;
            List<ImportFieldError> errorList;
            string fieldValueInString;
            string[] curValues;
            int i;
            int lineCount;

            try
            {
                // The survey name is the file name without its directory or extension.
                survey = new Survey((AdditionalData)null);
                survey.Name = Path.GetFileNameWithoutExtension(fileName);
                errorList = new List<ImportFieldError>();
                fieldWarning = false;

                lineCount = 0;

                // ISO-8859-1 maps each byte to one character of the same code, so a 0xA5 byte in
                // the file shows up as character 0xA5 in the Peek checks.
                using (StreamReader sr = new StreamReader(fileName, Encoding.GetEncoding("ISO-8859-1")))
                {
                    // when additional data exists, we will want to keep track of it
                    Dictionary<int, int> addColumns = new Dictionary<int, int>();
                    // Becomes true once any record's measure type column parses.
                    bool isRecumbentGiven = false;

                    #region Import Settings

                    object curValue;

                    // Skips the record rows up to and including the first marker line. A file with
                    // no marker is rejected as InvalidStructure.
                    if (!ReadToNextMarkerWithCount(sr, ref lineCount)) 
                        throw new ImportException(ImportFailureType.InvalidStructure);
                    // The line after the marker is read and ignored.
                    ReadLineWithCount(sr, ref lineCount);

                    // Four boolean lines set the auto-ID options for cluster, team, record and
                    // household in that order. A line that does not parse leaves that option at
                    // its default.
                    if (ParseFieldUpdateWarning(out curValue, FieldType.Boolean, ReadLineWithCount(sr, ref lineCount), false, 
                                                ref fieldWarning))
                        survey.Options.UseAutoIDCluster = (bool)curValue;

                    if (ParseFieldUpdateWarning(out curValue, FieldType.Boolean, ReadLineWithCount(sr, ref lineCount), false, 
                                                ref fieldWarning))
                        survey.Options.UseAutoIDTeam = (bool)curValue;

                    if (ParseFieldUpdateWarning(out curValue, FieldType.Boolean, ReadLineWithCount(sr, ref lineCount), false, 
                                                ref fieldWarning))
                        survey.Options.UseAutoIDRecord = (bool)curValue;

                    if (ParseFieldUpdateWarning(out curValue, FieldType.Boolean, ReadLineWithCount(sr, ref lineCount), false, 
                                                ref fieldWarning))
                        survey.Options.UseAutoIDHousehold = (bool)curValue;

                    int[] ranges = new int[7];
                    for (i = 0; i < ranges.Length; i++)
                    {
                        if (i < ranges.Length - 1)
                        {
                            if (!ParseFieldUpdateWarning(out curValue, FieldType.UnsignedInteger, 
                                         ReadLineWithCount(sr, ref lineCount), false, ref fieldWarning))
                                break;
                            ranges[i] = (int)curValue;
                        }
                        else
                        {
                            ranges[i] = 60;
                            survey.Options.AgeGroups = ranges;
                        }
                    }

                    // A second marker must follow the age group lines; without it the file is
                    // rejected.
                    if (!ReadToNextMarkerWithCount(sr, ref lineCount))
                        throw new ImportException(ImportFailureType.InvalidStructure);

                    // by this point, we should have found the list of 'additional data' fields...

                    List<Core.Data.Variable> customFields = new List<Core.Data.Variable>();
                    string cFieldDescription = string.Empty;

                    // Every remaining line defines one custom field: column 0 holds the name,
                    // column 1 the type and column 2 the description, and for Num fields columns 4
                    // and 5 hold the bounds. A line with too few columns throws, and the outer
                    // catch turns that into InvalidStructure.
                    while (!sr.EndOfStream)
                    {
                        curValues = ReadLineWithCount(sr, ref lineCount).Split('\t');
                        // The type column is parsed first. A line whose type or name does not
                        // parse adds no field.
                        if (ParseFieldUpdateWarning(out curValue, FieldType.VariableTypeSpecial, curValues[1], 
                                                    false, ref fieldWarning))
                        {
                            Type fieldType = (Type)curValue;
                            if (ParseFieldUpdateWarning(out curValue, FieldType.Text, curValues[0], false, 
                                                        ref fieldWarning))
                            {
                                string cFieldName = (string)curValue;
                                if (ParseFieldUpdateWarning(out curValue, FieldType.Text, curValues[2], 
                                                            false, ref fieldWarning))
                                    cFieldDescription = (string)curValue;
                                // Any parsed type other than Text or Num is treated as Date.
                                if (fieldType == typeof(Core.Data.Text))
                                {
                                    customFields.Add(new Core.Data.Text(cFieldName, cFieldDescription, string.Empty));
                                }
                                else if (fieldType == typeof(Core.Data.Num))
                                {
                                    decimal? from = null;
                                    decimal? to = null;
                                    // A bound that does not parse stays null, so that end of the
                                    // Num field's range is left open.
                                    if (ParseFieldUpdateWarning(out curValue, FieldType.Float, curValues[4], false, 
                                                                ref fieldWarning))
                                        from = (decimal)curValue;
                                    if (ParseFieldUpdateWarning(out curValue, FieldType.Float, curValues[5], false, 
                                                                ref fieldWarning))
                                        to = (decimal)curValue;
                                    customFields.Add(new Core.Data.Num(cFieldName, cFieldDescription, null, from, to));
                                }
                                else // Date
                                {
                                    customFields.Add(new Core.Data.Date(cFieldName, cFieldDescription, null));
                                }
                            }
                        }
                    }

                    #endregion

                    #region Records

                    // move back to the start of the file...we will import by search for special columns
                    sr.BaseStream.Position = 0;
                    // lineCount restarts so that line numbers reported in fieldErrors count from
                    // the top of the file.
                    lineCount = 0;

                    // skip first line (column names)...
                    ReadLineWithCount(sr, ref lineCount);

                    // get columns for additional data...
                    curValues = ReadLineWithCount(sr, ref lineCount).Split('\t');
                    // Columns before index 33 are fixed record fields. From column 33 on, a header
                    // equal to a custom field's ID adds that field to the survey's definition.
                    // Headers that match nothing are ignored, and their columns are never read.
                    if (curValues.Length > 33)
                    {
                        int count = 0;
                        for (i = 33; i < curValues.Length; i++)
                        {
                            if (ParseFieldUpdateWarning(out curValue, FieldType.Text, curValues[i], 
                                                        false, ref fieldWarning))
                            {
                                fieldValueInString = (string)curValue;
                                // Find returns the first custom field whose ID compares equal to
                                // the header, so a duplicate definition later in the list is never
                                // used.
                                Core.Data.Variable cField = customFields.Find(delegate(Core.Data.Variable v)
                                                                   {
                                                                       return v.ID.CompareTo(fieldValueInString) == 0;
                                                                   }
                                );
                                if (cField != null)
                                {
                                    // The Imported section is created on the first match, so a
                                    // file without matching headers leaves the definition with no
                                    // sections.
                                    if (survey.AdditionalDataDef.Sections.Count == 0)
                                        survey.AdditionalDataDef.Sections.Add(new Core.Data.Section("Imported", string.Empty));
                                    survey.AdditionalDataDef.Sections[0].Variables.Add(cField);
                                    // addColumns maps each variable's index in section 0 to its
                                    // file column. With matches only in columns 33 and 35 it holds
                                    // {0 → 33, 1 → 35}. count advances only on a match, which
                                    // keeps the keys aligned with the section's variable list.
                                    addColumns.Add(count, i);       // add custom field, remembering its column...
                                    count++;
                                }
                            }
                        }
                    }

                    // now we can finally process actual records...
                    while (((sr.Peek() != 0xA5) && ((fieldValueInString = ReadLineWithCount(sr, ref lineCount)).Length > 0)))
                    {
                        // create a record 
                        Record record = new Record(survey);

                        // record fields are on a line delimited by tabs...
                        curValues = fieldValueInString.Split('\t');

                        // import each field...
                        if (ParseFieldUpdateWarning(out curValue, FieldType.Date, curValues[0], true, ref fieldWarning))
                            record.Date = (DateTime?)curValue;
                        // Record rows continue until a marker line or an empty line. Columns 0 to
                        // 4 hold the date, cluster, team, DisplayID and household; each is
                        // optional, and a value that fails to parse is skipped so the record keeps
                        // its default.
                        if (ParseFieldUpdateWarning(out curValue, FieldType.UnsignedInteger, curValues[1], true, ref fieldWarning))
                            record.Cluster = (int?)curValue;
                        if (ParseFieldUpdateWarning(out curValue, FieldType.UnsignedInteger, curValues[2], true, ref fieldWarning))
                            record.Team = (int?)curValue;
                        if (ParseFieldUpdateWarning(out curValue, FieldType.UnsignedInteger, curValues[3], true, ref fieldWarning))
                            record.DisplayID = (int?)curValue;
                        if (ParseFieldUpdateWarning(out curValue, FieldType.UnsignedInteger, curValues[4], true, ref fieldWarning))
                            record.Household = (int?)curValue;
                        // Sex, in column 5, is the only field that decides whether the record is
                        // kept.
                        if (ParseFieldUpdateWarning(out curValue, FieldType.Gender, curValues[5], false, ref fieldWarning))
                        {
                            record.Sex = (Gender)curValue;
                        }
                        else
                        {
                            if (errorList.Count < 10) errorList.Add(new ImportFieldError(lineCount, "Sex"));
                            // if we add the record, we know it will generate an error, so don't bother...
                            continue;
                        }
                        if (ParseFieldUpdateWarning(out curValue, FieldType.Date, curValues[6], true, ref fieldWarning))
                            record.DateOfBirth = (DateTime?)curValue;
                        // Age in months is parsed with plain ParseField, and the else branch sets
                        // the warning by hand. A value of 24 becomes exactly 731 days; any other
                        // value is multiplied by DAYSINMONTH, so 12 months become 12 × DAYSINMONTH
                        // days.
                        if (ParseField(out curValue, FieldType.UnsignedFloat, curValues[7], true, null, null, -1, false))
                        {
                            // age is given in months...convert it to days...
                            if (curValue != null)
                            {
                                if (((decimal)curValue != new decimal(24)))
                                    record.Age = AnthroComputation.DAYSINMONTH * (decimal)curValue;
                                else
                                    record.Age = new decimal(731);
                            }
                        }
                        else
                        {
                            fieldWarning = true;
                        }
                        // Commas are replaced with dots before parsing weight, height and the four
                        // measurements below, so "7,5" is read as 7.5. Only these six columns get
                        // this replacement.
                        if (ParseFieldUpdateWarning(out curValue, FieldType.UnsignedFloat, curValues[8].Replace(',', '.'), true, 
                                                    AnthroComputation.INPUT_MINWEIGHT, AnthroComputation.INPUT_MAXWEIGHT, ref fieldWarning))
                            record.Weight = (decimal?)curValue;
                        if (ParseFieldUpdateWarning(out curValue, FieldType.Boolean, curValues[9], true, ref fieldWarning))
                            record.HasOedema = (bool?)curValue;
                        // The measure type in column 10 is required to parse for IsRecumbent to be
                        // set from the file. Otherwise the fallback after the additional data
                        // fills it in.
                        if (ParseFieldUpdateWarning(out curValue, FieldType.MeasureType, curValues[10], false, ref fieldWarning))
                        {
                            record.IsRecumbent = (bool)curValue;
                            isRecumbentGiven = true;
                        }
                        if (ParseFieldUpdateWarning(out curValue, FieldType.UnsignedFloat, curValues[11].Replace(',', '.'), true, 
                                                    AnthroComputation.INPUT_MINLENGTHORHEIGHT, AnthroComputation.INPUT_MAXLENGTHORHEIGHT, ref fieldWarning))
                            record.Height = (decimal?)curValue;
                        if (ParseFieldUpdateWarning(out curValue, FieldType.UnsignedFloat, curValues[17].Replace(',', '.'), true, 
                                                    AnthroComputation.INPUT_MINMUAC, AnthroComputation.INPUT_MAXMUAC, ref fieldWarning))
                            record.MUAC = (decimal?)curValue;
                        if (ParseFieldUpdateWarning(out curValue, FieldType.UnsignedFloat, curValues[18].Replace(',', '.'), true, 
                                                    AnthroComputation.INPUT_MINHC, AnthroComputation.INPUT_MAXHC, ref fieldWarning))
                            record.HC = (decimal?)curValue;
                        if (ParseFieldUpdateWarning(out curValue, FieldType.UnsignedFloat, curValues[19].Replace(',', '.'), true, 
                                                    AnthroComputation.INPUT_MINTSF, AnthroComputation.INPUT_MAXTSF, ref fieldWarning))
                            record.TSF = (decimal?)curValue;
                        if (ParseFieldUpdateWarning(out curValue, FieldType.UnsignedFloat, curValues[20].Replace(',', '.'), true, 
                                                    AnthroComputation.INPUT_MINSSF, AnthroComputation.INPUT_MAXSSF, ref fieldWarning))
                            record.SSF = (decimal?)curValue;
                        // WeightingFactor in column 25 has no comma replacement. If it does not
                        // parse, the Record's own default remains.
                        if (ParseFieldUpdateWarning(out curValue, FieldType.UnsignedFloat, curValues[25], false, 
                                                    0, decimal.MaxValue, -1, ref fieldWarning))
                            record.WeightingFactor = (decimal)curValue;

                        // Each milestone's code is parsed as MMStateSpecial and applied through
                        // Motor.SetPhaseICodeToRecord. A code that does not parse leaves that
                        // milestone untouched.
                        foreach (MotorMilestone mm in Enum.GetValues(typeof(MotorMilestone)))
                        {
                            int mmField;
                            if (mm != MotorMilestone.MM6) mmField = 27 + (int)mm;
                            // for MM1-5 it's 27 to 31, while MM6 is 26
                            else mmField = 26;
                            if (ParseFieldUpdateWarning(out curValue, FieldType.MMStateSpecial, curValues[mmField], false, 
                                                        ref fieldWarning))
                            {
                                Motor.SetPhaseICodeToRecord(record, mm, (int)curValue);
                            }
                        }
                        // Column 32 holds the flag for an approximate date of birth.
                        if (ParseFieldUpdateWarning(out curValue, FieldType.Boolean, curValues[32], false, ref fieldWarning))
                            record.DateOfBirthIsApprox = (bool)curValue;

                        // create copy of data def and fill it with the custom fields...
                        record.AdditionalData = (Core.Data.AdditionalData)survey.AdditionalDataDef.Clone();
                        // Each record gets its own clone of the survey definition, so values are
                        // not shared between records. addColumns then fills variable kp.Key from
                        // file column kp.Value, parsing the text according to the variable's type.
                        foreach (KeyValuePair<int, int> kp in addColumns)
                        {
                            Core.Data.Variable cField = record.AdditionalData.Sections[0].Variables[kp.Key];
                            if (cField is Core.Data.Text)
                            {
                                if (ParseFieldUpdateWarning(out curValue, FieldType.Text, curValues[kp.Value], true, 
                                                            ref fieldWarning))
                                    ((Core.Data.Text)cField).Value = (string)curValue;
                            }
                            else if (cField is Core.Data.Num)
                            {
                                if (ParseFieldUpdateWarning(out curValue, FieldType.Float, curValues[kp.Value], true, 
                                                            ref fieldWarning))
                                    ((Core.Data.Num)cField).Value = (decimal?)curValue;
                            }
                            else // Date
                            {
                                if (ParseFieldUpdateWarning(out curValue, FieldType.Date, curValues[kp.Value], true, 
                                                            ref fieldWarning))
                                    ((Core.Data.Date)cField).Value = (DateTime?)curValue;
                            }
                        }

                        // make sure recumbent field is set...
                        if (!isRecumbentGiven)
                        {
                            // When no measure type has been parsed, the position is inferred. With
                            // a known age, recumbent means younger than HEIGHT_MINDAYS days;
                            // without an age, it means a Height below LENGTH_LIMIT, and a missing
                            // height gives false.
                            decimal? ageInDays = record.GetAgeInDays();
                            if (ageInDays != null)
                                record.IsRecumbent = (((decimal)ageInDays < AnthroComputation.HEIGHT_MINDAYS) && ageInDays != null);
                            else
                                record.IsRecumbent = (record.Height < AnthroComputation.LENGTH_LIMIT && record.Height != null);
                        }

                        // save it back to our new survey (its parent)...
                        survey.Records.Add(record);
                    }
                    #endregion
                }

                // fieldErrors is assigned only after the whole file has been read.
                fieldErrors = errorList.ToArray();

            }
            catch (ImportException)
            {
                // ImportExceptions raised above, such as a missing marker, pass through unchanged.
                // Anything else, including I/O errors and index errors on short lines, becomes
                // InvalidStructure.
                throw;
            }
            catch (Exception)
            {
                throw new ImportException(ImportFailureType.InvalidStructure);
            }

            return survey;
        }
        
        /// <summary>
        /// Reads lines until the next one starts with 0xA5 or the stream ends. If a marker was
        /// found, it also consumes the marker line and returns true; otherwise it returns false.
        /// Peek returns -1 at the end of the stream, which never equals 0xA5.
        /// </summary>
        private static bool ReadToNextMarkerWithCount(StreamReader sr, ref int lineNumber)
        {
            while (!sr.EndOfStream && sr.Peek() != 0xA5) ReadLineWithCount(sr, ref lineNumber);
            if (!sr.EndOfStream)
            {
                ReadLineWithCount(sr, ref lineNumber);
                return true;
            }
            return false;
        }

        /// <summary>
        /// Increments the counter before reading, so lineNumber is the 1-based number of the line
        /// just returned. At the end of the stream ReadLine returns null, but the counter still
        /// advances.
        /// </summary>
        private static string ReadLineWithCount(StreamReader sr, ref int lineNumber)
        {
            lineNumber++;
            return sr.ReadLine();
        }

        #endregion

        #region Static Generic Import Methods

        /// <summary>
        /// Builds one unsaved survey from a DataTable of text cells, with mappings pairing Field
        /// members to column names. Mapped columns fill Record properties, and every other column
        /// becomes a Text variable in an Imported additional data section. A missing Sex mapping
        /// throws ImportException with MissingField before any row is read. A bad Sex in a row goes
        /// to fieldErrors, while other parse failures only set fieldWarning.
        /// </summary>
        public static Survey CreateSurveyFromExternalData(DataTable importedData, 
                             Dictionary<Field, string> mappings, 
                             out ImportFieldError[] fieldErrors, out bool fieldWarning)
        {
            fieldWarning = false;

            // A. ADD ADDITIONAL DATA SECTION (IF ANY)...

            // prepare additional data definition
            // mapped fields do not become directly part of additional data...
            
            // first we need to get a list of field names in the imported data...
            List<string> existingFieldNames = new List<string>();
            // Column names are collected in table order. That order later ties each additional
            // data variable to its column.
            foreach (DataColumn field in importedData.Columns) existingFieldNames.Add(field.ColumnName);

            // now remove any fields which appear in mappings...
            foreach (KeyValuePair<Field, string> pair in mappings) 
                if (pair.Value.Length != 0) existingFieldNames.Remove(pair.Value);

            // if there are any fields remaining in our list, then we have additional data...
            AdditionalData additionalDataDef = new AdditionalData();
            // The remaining names are the unmapped columns, and each becomes a Text variable in
            // section 0 in the same order. A mapping whose column name is empty removes nothing
            // from the list.
            if (existingFieldNames.Count > 0)
            {
                additionalDataDef.Sections.Add(new Core.Data.Section("Imported", 
                                                                    "Data imported from external file."));
                foreach (string fieldName in existingFieldNames)
                {
                    additionalDataDef.Sections[0].Variables.Add(
                        new Core.Data.Text(fieldName, string.Empty, string.Empty));
                }
            }

            // B. CHECK FOR MANDATORY FIELDS...
            List<ImportFieldError> errorList = new List<ImportFieldError>();

            // check that all mandatory fields are present...
            for (int i = 0; i < _IMPORT_MANDATORYFIELDS.Length; i++)
            {
                // Only the presence of the key is checked, against a list holding Sex alone. These
                // errors use row 0 because they are not tied to any row.
                if (!mappings.ContainsKey(_IMPORT_MANDATORYFIELDS[i]))
                    errorList.Add(new ImportFieldError(0, _IMPORT_MANDATORYFIELDS[i].ToString()));
            }

            // if any mandatory fields are missing, import surveys is invalid...
            if (errorList.Count > 0)
                throw new ImportException(ImportFailureType.MissingField, errorList.ToArray());

            // C. CREATE SURVEY OBJECT & IMPORT RECORDS...
            Survey survey = new Survey(additionalDataDef);

            // Rows are read in table order, and rowIndex is the zero-based position later reported
            // as rowIndex + 1.
            for (int rowIndex = 0; rowIndex < importedData.Rows.Count; rowIndex++)
            {
                DataRow row = importedData.Rows[rowIndex];
                
                Record record = new Record(survey);
                bool isRecumbentGiven = false;
                bool skipRecord = false;

                // Mappings are applied in the dictionary's enumeration order. Field members
                // without a case below, such as FirstName, LastName, Notes or CreatedBy, are
                // accepted but ignored, and their columns are still kept out of additional data.
                foreach (KeyValuePair<Field, string> pair in mappings)
                {
                    string csvColumn = pair.Value;
                    object fieldValue = null;
                    switch (pair.Key)
                    {
                        case Field.Sex:

                            if (ParseField(out fieldValue, FieldType.Gender, (string)row[csvColumn], false))
                            {
                                record.Sex = (Gender)fieldValue;
                            }
                            else
                            {
                                // Errors use rowIndex + 1, so the first data row is reported as
                                // row 1. At most ten errors are kept.
                                if (errorList.Count < 10) errorList.Add(new ImportFieldError(rowIndex + 1, csvColumn));
                                // if we add the record, we know it will generate an error, so don't bother...
                                skipRecord = true;
                            }
                            break;

                        case Field.Date:

                            if (ParseField(out fieldValue, FieldType.Date, (string)row[csvColumn], true))
                                record.Date = (DateTime?)fieldValue;
                            else fieldWarning = true;
                            break;

                        case Field.Cluster:

                            if (ParseField(out fieldValue, FieldType.UnsignedInteger, (string)row[csvColumn], true))
                                record.Cluster = (int?)fieldValue;
                            else fieldWarning = true;
                            break;

                        case Field.Team:

                            if (ParseField(out fieldValue, FieldType.UnsignedInteger, (string)row[csvColumn], true))
                                record.Team = (int?)fieldValue;
                            else fieldWarning = true;
                            break;

                        case Field.DisplayID:

                            if (ParseField(out fieldValue, FieldType.UnsignedInteger, (string)row[csvColumn], true))
                                record.DisplayID = (int?)fieldValue;
                            else fieldWarning = true;
                            break;

                        case Field.Household:

                            if (ParseField(out fieldValue, FieldType.UnsignedInteger, (string)row[csvColumn], true))
                                record.Household = (int?)fieldValue;
                            else fieldWarning = true;
                            break;

                        case Field.WeightingFactor:

                            // WeightingFactor must parse to a value. On failure it is set to 0 and
                            // a warning is raised, whereas other fields keep the Record's default
                            // on failure.
                            if (ParseField(out fieldValue, FieldType.UnsignedFloat, (string)row[csvColumn], false, 0, decimal.MaxValue, -1, false))
                                record.WeightingFactor = (decimal)fieldValue;
                            else
                            {
                                record.WeightingFactor = 0;
                                fieldWarning = true;
                            }
                            break;

                        case Field.DateOfBirth:

                            if (ParseField(out fieldValue, FieldType.Date, (string)row[csvColumn], true))
                                record.DateOfBirth = (DateTime?)fieldValue;
                            else fieldWarning = true;
                            break;

                        case Field.AgeInMonths:

                            // The value in months is converted to days. A value of 24 becomes
                            // exactly 731; any other value, for example 6, becomes 6 ×
                            // DAYSINMONTH.
                            if (ParseField(out fieldValue, FieldType.UnsignedFloat, (string)row[csvColumn], true, null, null, -1, false))
                            {
                                // in months (approx. 365.25 / 12)...
                                if (fieldValue != null)
                                {
                                    if (((decimal)fieldValue != new decimal(24)))
                                        record.Age = AnthroComputation.DAYSINMONTH * (decimal)fieldValue;
                                    else
                                        record.Age = new decimal(731);
                                }
                            }
                            else fieldWarning = true;
                            break;

                        case Field.Weight:

                            // Measurements are passed through AnthroComputation.SymetricCrop with
                            // argument 2 before they are stored. An empty cell leaves the property
                            // unset.
                            if (ParseField(out fieldValue, FieldType.UnsignedFloat, (string)row[csvColumn], true, AnthroComputation.INPUT_MINWEIGHT, AnthroComputation.INPUT_MAXWEIGHT, false))
                            {
                                if (fieldValue != null) record.Weight = Core.AnthroComputation.SymetricCrop((decimal)fieldValue, 2);
                            }
                            else fieldWarning = true;
                            break;

                        case Field.Height:

                            if (ParseField(out fieldValue, FieldType.UnsignedFloat, (string)row[csvColumn], true, AnthroComputation.INPUT_MINLENGTHORHEIGHT, AnthroComputation.INPUT_MAXLENGTHORHEIGHT, false))
                            {
                                if (fieldValue != null) record.Height = Core.AnthroComputation.SymetricCrop((decimal)fieldValue, 2);
                            }
                            else fieldWarning = true;
                            break;

                        case Field.IsRecumbent:

                            if (ParseField(out fieldValue, FieldType.MeasureType, (string)row[csvColumn], false))
                            {
                                record.IsRecumbent = (bool)fieldValue;
                                isRecumbentGiven = true;
                            }
                            else fieldWarning = true;
                            break;

                        case Field.HasOedema:

                            if (ParseField(out fieldValue, FieldType.Boolean, (string)row[csvColumn], true))
                                record.HasOedema = (bool?)fieldValue;
                            else fieldWarning = true;
                            break;

                        case Field.HC:

                            if (ParseField(out fieldValue, FieldType.UnsignedFloat, (string)row[csvColumn], true, AnthroComputation.INPUT_MINHC, AnthroComputation.INPUT_MAXHC, false))
                            {
                                if (fieldValue != null) record.HC = Core.AnthroComputation.SymetricCrop((decimal)fieldValue, 2);
                            }
                            else fieldWarning = true;
                            break;

                        case Field.MUAC:

                            if (ParseField(out fieldValue, FieldType.UnsignedFloat, (string)row[csvColumn], true, AnthroComputation.INPUT_MINMUAC, AnthroComputation.INPUT_MAXMUAC, false))
                            {
                                if (fieldValue != null) record.MUAC = Core.AnthroComputation.SymetricCrop((decimal)fieldValue, 2);
                            }
                            else fieldWarning = true;
                            break;

                        case Field.TSF:

                            if (ParseField(out fieldValue, FieldType.UnsignedFloat, (string)row[csvColumn], true, AnthroComputation.INPUT_MINTSF, AnthroComputation.INPUT_MAXTSF, false))
                            {
                                if (fieldValue != null) record.TSF = Core.AnthroComputation.SymetricCrop((decimal)fieldValue, 2);
                            }
                            else fieldWarning = true;
                            break;

                        case Field.SSF:

                            if (ParseField(out fieldValue, FieldType.UnsignedFloat, (string)row[csvColumn], true, AnthroComputation.INPUT_MINSSF, AnthroComputation.INPUT_MAXSSF, false))
                            {
                                if (fieldValue != null) record.SSF = Core.AnthroComputation.SymetricCrop((decimal)fieldValue, 2);
                            }
                            else fieldWarning = true;
                            break;

                        case Field.MM1StateSpecial:
                            if (ParseField(out fieldValue, FieldType.MMStateSpecial, 
                                           (string)row[csvColumn], false))
                            {
                                Motor.SetPhaseICodeToRecord(record, MotorMilestone.MM1, (int)fieldValue);
                            }
                            else fieldWarning = true;
                            break;
                        case Field.MM2StateSpecial:
                            if (ParseField(out fieldValue, FieldType.MMStateSpecial, 
                                            (string)row[csvColumn], false))
                            {
                                Motor.SetPhaseICodeToRecord(record, MotorMilestone.MM2, (int)fieldValue);
                            }
                            else fieldWarning = true;
                            break;
                        case Field.MM3StateSpecial:
                            if (ParseField(out fieldValue, FieldType.MMStateSpecial, 
                                            (string)row[csvColumn], false))
                            {
                                Motor.SetPhaseICodeToRecord(record, MotorMilestone.MM3, (int)fieldValue);
                            }
                            else fieldWarning = true;
                            break;
                        case Field.MM4StateSpecial:
                            if (ParseField(out fieldValue, FieldType.MMStateSpecial, 
                                            (string)row[csvColumn], false))
                            {
                                Motor.SetPhaseICodeToRecord(record, MotorMilestone.MM4, (int)fieldValue);
                            }
                            else fieldWarning = true;
                            break;
                        case Field.MM5StateSpecial:
                            if (ParseField(out fieldValue, FieldType.MMStateSpecial, 
                                            (string)row[csvColumn], false))
                            {
                                Motor.SetPhaseICodeToRecord(record, MotorMilestone.MM5, (int)fieldValue);
                            }
                            else fieldWarning = true;
                            break;
                        case Field.MM6StateSpecial:
                            if (ParseField(out fieldValue, FieldType.MMStateSpecial, 
                                            (string)row[csvColumn], false))
                            {
                                Motor.SetPhaseICodeToRecord(record, MotorMilestone.MM6, (int)fieldValue);
                            }
                            else fieldWarning = true;
                            break;

                        // The location columns are copied as text into the matching Record
                        // properties.
                        case Field.District:
                            if (ParseField(out fieldValue, FieldType.Text, (string)row[csvColumn], false))
                                record.District = (string)fieldValue;
                            else fieldWarning = true;
                            break;
                        case Field.Province:
                            if (ParseField(out fieldValue, FieldType.Text, (string)row[csvColumn], false))
                                record.Province = (string)fieldValue;
                            else fieldWarning = true;
                            break;
                        case Field.AddressState:
                            if (ParseField(out fieldValue, FieldType.Text, (string)row[csvColumn], false))
                                record.AddressState = (string)fieldValue;
                            else fieldWarning = true;
                            break;
                        case Field.Country:
                            if (ParseField(out fieldValue, FieldType.Text, (string)row[csvColumn], false))
                                record.Country = (string)fieldValue;
                            else fieldWarning = true;
                            break;
                        case Field.SALBLevel1:
                            if (ParseField(out fieldValue, FieldType.Text, (string)row[csvColumn], false))
                                record.SALBLevel1Name = (string)fieldValue;
                            else fieldWarning = true;
                            break;
                        case Field.SALBLevel2:
                            if (ParseField(out fieldValue, FieldType.Text, (string)row[csvColumn], false))
                                record.SALBLevel2Name = (string)fieldValue;
                            else fieldWarning = true;
                            break;
                    }

                    // Breaking out on a bad Sex skips the remaining mappings for the row. The
                    // check after the loop then drops the whole record.
                    if (skipRecord) break;
                }

                if (skipRecord) continue;

                // make sure recumbent field is set...
                if (!isRecumbentGiven)
                {
                    // isRecumbentGiven is declared inside the row loop, so each row without a
                    // parsed measure type gets its own inference. The inference uses age in days
                    // against HEIGHT_MINDAYS, or height against LENGTH_LIMIT when there is no age.
                    decimal? ageInDays = record.GetAgeInDays();
                    if (ageInDays != null) record.IsRecumbent = (ageInDays < AnthroComputation.HEIGHT_MINDAYS && ageInDays != null);
                    else record.IsRecumbent = (record.Height < AnthroComputation.LENGTH_LIMIT && record.Height != null);
                }

                // set HasOedema to false for imports that do not contain it so that users can save
                if (record.HasOedema == null)
                {
                    // Any value read from the file, including an explicit false, is kept.
                    record.HasOedema = false;
                }

                // create copy of data def and fill it with additional data...
                if (existingFieldNames.Count > 0)
                {
                    // Each record gets its own clone of the definition. The raw cell text is
                    // copied into variable i without parsing, relying on the variables having been
                    // added in existingFieldNames order.
                    record.AdditionalData = (Core.Data.AdditionalData)additionalDataDef.Clone();
                    for (int i = 0; i < existingFieldNames.Count; i++)
                    {
                        ((Core.Data.Text)record.AdditionalData.Sections[0].Variables[i]).Value = (string)row[existingFieldNames[i]];
                    }
                }

                // Records are added to the new survey in table order, and dropped rows leave no
                // gap.
                survey.Records.Add(record);
            }

            // Only per-row Sex errors reach fieldErrors; mapping errors were thrown earlier as
            // MissingField.
            fieldErrors = errorList.ToArray();

            return survey;
        }

        #endregion

        #region Private Helper Methods

        /// <summary>
        /// Shared by the DataRow constructor and LoadFromDatabase; it writes through ref parameters
        /// straight into the caller's fields. SurveyID, Name, IsArchived, CreatedBy and
        /// LastUpdatedAt are cast directly, so a DBNull in any of them throws InvalidCastException.
        /// Notes and LastUpdatedBy go through GetNullableString instead.
        /// </summary>
        private static void LoadFieldsFromDataRow(DataRow dr, 
                ref int surveyID, ref string name, ref string notes, 
                ref AdditionalData additionalDataDef, 
                ref SurveyOptions options, ref bool isArchived,
                ref string createdBy, ref string lastUpdatedBy, 
                ref DateTime lastUpdatedAt)
        {
            surveyID = (int)dr["SurveyID"];
            name = (string)dr["Name"];
            notes = DAL.DBHelper.GetNullableString(dr["Notes"]);
            string additionalData = DAL.DBHelper.GetNullableString(dr["AdditionalDataDef"]);
            // The definition and the options are rebuilt from their stored XML text. A null column
            // leaves the field null rather than empty.
            additionalDataDef = additionalData != null ? new AdditionalData(additionalData) : null;
            string optionsText = DAL.DBHelper.GetNullableString(dr["Options"]);
            options = optionsText != null ? new SurveyOptions(optionsText) : null;
            isArchived = (bool)dr["IsArchived"];
            createdBy = (string)dr["CreatedBy"];
            lastUpdatedBy = DAL.DBHelper.GetNullableString(dr["LastUpdatedBy"]);
            lastUpdatedAt = (DateTime)dr["LastUpdatedAt"];
        }

        #endregion
    }
}
