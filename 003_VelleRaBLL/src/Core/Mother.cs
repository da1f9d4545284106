/*
 * Mother business object: a Parent fixed to ParentType.Mother that exposes its ID as MotherID. It
 * offers static search through DALI.Mothers and a cleanup that deletes orphan mothers in a
 * transaction of its own.
 */
using System;
using System.Data;

using VelleRa.DAL;
using DALI = VelleRa.DAL.Core;

namespace VelleRa.BLL.Core
{
    public class Mother : Parent
    {
        #region Constructors
        public Mother() : base(ParentType.Mother) { }
        public Mother(int motherID) : base(ParentType.Mother, motherID) { }
        private Mother(DataRow dr) : base(ParentType.Mother, dr) { }
        #endregion

        #region Properties
        public int MotherID
        {
            get { return base.ParentID; }
        }
        #endregion

        #region Searching methods
        public static int CountSearchResults(string searchText)
        {
            return DALI.Mothers.CountSearchResults(searchText);
        }

        /// <summary>
        /// Each result row becomes a Mother through the private DataRow constructor; an empty
        /// result gives an empty list.
        /// </summary>
        public static BaseDataList<Mother> SearchMothers(string searchText)
        {
            BaseDataList<Mother> ret = new BaseDataList<Mother>();
            DataTable dt = DALI.Mothers.Search(searchText);
            foreach (DataRow dr in dt.Rows)
            {
                ret.Add(new Mother(dr));
            }
            return ret;
        }
        #endregion

        /// <summary>
        /// Commits only if DeleteOrphans succeeds; otherwise it rolls back and rethrows, wrapping
        /// the original as inner exception. The connection comes from GetNewTransaction's out
        /// parameter and is closed in finally while still open.
        /// </summary>
        public static void CleanupOrphans()
        {
            System.Data.IDbConnection cnn;
            System.Data.IDbTransaction trx = DBHelper.GetNewTransaction(out cnn);
            try
            {
                DALI.Mothers.DeleteOrphans(trx);
                trx.Commit();
            }
            catch (Exception e)
            {
                trx.Rollback();
                throw new Exception("Error deleting 'orphan' mothers: " + e.Message, e);
            }
            finally
            {
                if (cnn != null && cnn.State == ConnectionState.Open)
                    cnn.Close();
            }
        }
    }
}
