/*
 * Lists, bulk-loads and clears the districts, provinces or states lookup tables. It maps this enum
 * onto the data layer's own enum by numeric value. The load and clear operations each open a new
 * transaction, roll back on any error, and close the connection at the end.
 */
using System;
using System.Collections.Generic;
using System.Data;
using VelleRa.DAL;
using VelleRa.DAL.Reference;
using static VelleRa.BLL.Tools.ImportExport;

namespace VelleRa.BLL.Reference
{
  public static class GeographicalData
  {
    public enum DataType
    {
      /// <summary>
      /// The order matters, because values 0, 1 and 2 are cast directly to the data-layer enum.
      /// </summary>
      Districts,
      Provinces,
      States
    };

    public static List<string> GetAll(GeographicalData.DataType dataType, bool withNull)
    {
      List<string> strings = new List<string>();

      // An empty string first gives pickers a blank choice when withNull is true.
      if (withNull)
        strings.Add(string.Empty);

      DataTable dt = VelleRa.DAL.Reference.GeographicalData.GetList((VelleRa.DAL.Reference.GeographicalData.DataType)dataType);
      foreach (DataRow dr in dt.Rows)
        strings.Add((string)dr["Name"]);

      return strings;
    }

    public static void LoadFromFile(GeographicalData.DataType dataType, string fileName)
    {
      IDbConnection conn;
      IDbTransaction trx = DBHelper.GetNewTransaction(out conn);

      try
      {
        // The file must be tab-delimited with exactly one column, or the whole load fails.
        DataTable t = Delimited.ParseFile(fileName, '\t', false);
        if (t.Columns.Count != 1)
          throw new FormatException("Invalid file format: each line must contain the name of a state/province/district.");

        foreach (DataRow drow in t.Rows)
        {
          // Names over 50 characters are cut: a 60-character name keeps its first 50. An empty
          // line fails the whole file, and every row is sent on, repeats included.
          string name = ((string)drow[0]).Substring(0, Math.Min(50, ((string)drow[0]).Length));
          if (name.Length == 0)
            throw new FormatException("The state/province/district name is mandatory.");

          VelleRa.DAL.Reference.GeographicalData.AddOrUpdate(trx, (VelleRa.DAL.Reference.GeographicalData.DataType)dataType, name);
        }

        trx.Commit();
      }
      catch (Exception ex)
      {
        // One bad row rolls back all rows already written from the file.
        trx.Rollback();
        throw new Exception("Error loading states/provinces/districts from file: " + ex.Message, ex);
      }
      finally
      {
        if (conn != null && conn.State == ConnectionState.Open)
          conn.Close();
      }
    }

    /// <summary>
    /// Removes every row of the chosen kind in one transaction.
    /// </summary>
    public static void ClearAll(GeographicalData.DataType dataType)
    {
      IDbConnection conn;
      IDbTransaction trx = DBHelper.GetNewTransaction(out conn);

      try
      {
        VelleRa.DAL.Reference.GeographicalData.DeleteAll(trx, (VelleRa.DAL.Reference.GeographicalData.DataType)dataType);
        trx.Commit();
      }
      catch (Exception ex)
      {
        trx.Rollback();
        throw new Exception("Error deleting geographical data: " + ex.Message, ex);
      }
      finally
      {
        if (conn != null && conn.State == ConnectionState.Open)
          conn.Close();
      }
    }
  }
}
