/*
 * Application-wide settings and helpers: marker values for undefined data, the signed-in user, the
 * no-data label, and conversions between gender and indicator types. Init must run before the
 * database is used: it opens the database through DBHelper with a password decrypted from a
 * managed resource, optionally fills the reference table cache, stores the label, and then calls
 * CleanupOrphans on Mother, Father and Address. Exit disposes the database connection.
 */
using System;
using System.Text;
using VelleRa.DAL;
using VelleRa.BLL.Core;
using VelleRa.BLL.Tools;

namespace VelleRa.BLL
{
    public static class Global
    {
        public const string DATETIME_SYSTEMFORMAT = "dd-MM-yyyy HH:mm:ss";
        public const int UNDEFINEDINT = int.MinValue;
        /// <summary>
        /// decimal.MinValue marks a value that was never computed, as in AnalysisResult's CI
        /// bounds.
        /// </summary>
        public static readonly decimal DECIMALNaN = decimal.MinValue;
        public static readonly DateTime UNDEFINEDDATE = DateTime.MinValue;

        private static User _currentUser = null;
        /// <summary>
        /// Visit.ApplyDataChanges and SoftSave read the user name from here, so it must be set
        /// before any visit is saved or stamped.
        /// </summary>
        public static User CurrentUser
        {
            get { return Global._currentUser; }
            set { Global._currentUser = value; }
        }

        private static string _noDataLabel;
        public static string NoDataLabel
        {
            get { return _noDataLabel; }
        }

        public static void Init(string dbFileName, int dbMaxSize, string noDataLabel, bool useReferenceTablesCache)
        {
            DBHelper.Init(dbFileName, Cypher.Decrypt(ManagedResources.DBHelper_DBPassword), dbMaxSize);
            if (useReferenceTablesCache)
                AnthroComputation.InitReferenceTablesCache();
            _noDataLabel = noDataLabel;
            Mother.CleanupOrphans();
            Father.CleanupOrphans();
            Address.CleanupOrphans();
        }

        public static void UpdateNoDataLabel(string newNoDataLabel)
        {
            Global._noDataLabel = newNoDataLabel;
        }

        public static void Exit()
        {
            DBHelper.DisposeConnection();
        }

        /// <summary>
        /// Girl maps to false and Boy to true; any other value gives null.
        /// </summary>
        public static bool? GenderToBool(Gender sex)
        {
            switch (sex)
            {
                case Gender.Girl:
                    return false;
                case Gender.Boy:
                    return true;
                default:
                    return null;
            }
        }

        /// <summary>
        /// False maps back to Girl, and true to Boy.
        /// </summary>
        public static Gender BoolToGender(bool sex)
        {
            if (sex == false)
                return Gender.Girl;
            else
                return Gender.Boy;
        }

        /// <summary>
        /// Only Weight4Height is remapped; every other value is cast by its number, so the two
        /// enums must keep matching numeric values.
        /// </summary>
        public static Indicator GraphIndicatorToIndicator(GraphIndicator graphInd)
        {
            if (graphInd == GraphIndicator.Weight4Height)
                return Indicator.Weight4LengthOrHeight;
            else
                return (Indicator)graphInd;
        }

        public static void StringAppendIfNotNull(StringBuilder sb, object value, string separator)
        {
            // The separator goes in only when the builder already has content, and null values are
            // skipped: appending "a", null, then "b" with ", " gives "a, b".
            if (value != null)
                sb.Append((sb.Length != 0 ? separator : string.Empty) + value);
        }
    }
}
