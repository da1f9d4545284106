/*
 * Fixes the parent kind to Father, so every load and save in the shared parent logic goes through
 * the Fathers data layer. It exposes the protected ID as FatherID and adds a search over fathers
 * and an orphan cleanup that runs in its own transaction.
 */
using System;
using System.Data;
using VelleRa.DAL;
using VelleRa.DAL.Core;

namespace VelleRa.BLL.Core
{
  public class Father : Parent
  {
    public Father() : base(ParentType.Father) { }

    public Father(int fatherID) : base(ParentType.Father, fatherID) { }

    /// <summary>
    /// Private because only SearchFathers builds instances from result rows.
    /// </summary>
    private Father(DataRow dr) : base(ParentType.Father, dr) { }

    public int FatherID
    {
      get { return ParentID; }
    }

    public static int CountSearchResults(string searchText)
    {
      return Fathers.CountSearchResults(searchText);
    }

    public static BaseDataList<Father> SearchFathers(string searchText)
    {
      BaseDataList<Father> fathers = new BaseDataList<Father>();

      DataTable dt = Fathers.Search(searchText);
      foreach (DataRow dr in dt.Rows)
      {
        fathers.Add(new Father(dr));
      }

      return fathers;
    }

    public static void CleanupOrphans()
    {
      IDbConnection conn;
      IDbTransaction trx = DBHelper.GetNewTransaction(out conn);

      try
      {
        Fathers.DeleteOrphans(trx);
        trx.Commit();
      }
      catch (Exception ex)
      {
        trx.Rollback();
        // The original exception stays attached as the inner exception after the rollback.
        throw new Exception("Error deleting 'orphan' fathers: " + ex.Message, ex);
      }
      finally
      {
        if (conn != null && conn.State == ConnectionState.Open)
          conn.Close();
      }
    }
  }
}
