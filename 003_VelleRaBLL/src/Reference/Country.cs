using System;
using System.Collections;
using System.Collections.Generic;
using System.Data;
using VelleRa.DAL;
using VelleRa.DAL.Reference;
using static VelleRa.BLL.Tools.ImportExport;

namespace VelleRa.BLL.Reference
{
  /// <summary>
  /// Represents a country.
  /// </summary>
  public class Country
  {
    private int _countryID;
    private string _iso3Code;
    private string _name;

    private Country(int countryID, string iso3Code, string name)
    {
      _countryID = countryID;
      _iso3Code = iso3Code;
      _name = name;
    }

    /// <summary>
    /// ID of the country object.
    /// </summary>
    public int CountryID
    {
      get { return _countryID; }
    }

    /// <summary>
    /// ISO 3 character code of the country.
    /// </summary>
    public string ISO3Code
    {
      get { return _iso3Code; }
    }

    /// <summary>
    /// Full name of the country.
    /// </summary>
    public string Name
    {
      get { return _name; }
    }

    /// <summary>
    /// Returns a list of all known countries.
    /// </summary>
    /// <param name="withNull">True will include a null item (Name and ISO3 code empty). False will return just countries.</param>
    /// <returns></returns>
    public static List<Country> GetCountries(bool withNull)
    {
      List<Country> countries = new List<Country>();

      if (withNull)
        countries.Add(new Country(int.MinValue, string.Empty, string.Empty));

      DataTable dt = Countries.GetList();
      foreach (DataRow dr in dt.Rows)
      {
        countries.Add(new Country((int)dr["CountryID"], (string)dr["ISO3Code"], (string)dr["Name"]));
      }

      return countries;
    }

    /// <summary>
    /// Loads countries from the given tab-delimited file.
    /// </summary>
    /// <param name="fileName">Full name of the file containing countries.</param>
    public static void LoadCountriesFromFile(string fileName)
    {
      IDbConnection conn;
      IDbTransaction trx = DBHelper.GetNewTransaction(out conn);

      try
      {
        DataTable countries = Delimited.ParseFile(fileName, '\t', false);
        if (countries.Columns.Count != 2)
          throw new FormatException("Invalid file format: each line must contain the ISO3 code and name of a country.");

        ArrayList addedCountries = new ArrayList();
        foreach (DataRow drow in countries.Rows)
        {
          string isoCode = (string)drow[0];
          string name = ((string)drow[1]).Substring(0, Math.Min(50, ((string)drow[1]).Length));

          if (isoCode.Length != 3)
            throw new FormatException("The ISO3 code is mandatory and must be 3 characters long.");
          if (name.Length == 0)
            throw new FormatException("The country name is mandatory.");

          if (!addedCountries.Contains(isoCode))
          {
            Countries.AddOrUpdate(trx, isoCode, name);
            addedCountries.Add(isoCode);
          }
        }

        trx.Commit();
      }
      catch (Exception ex)
      {
        trx.Rollback();
        throw new Exception("Error loading countries from file: " + ex.Message, ex);
      }
      finally
      {
        if (conn != null && conn.State == ConnectionState.Open)
          conn.Close();
      }
    }

    /// <summary>
    /// Deletes the countries from the database.
    /// </summary>
    public static void ClearCountries()
    {
      IDbConnection conn;
      IDbTransaction trx = DBHelper.GetNewTransaction(out conn);

      try
      {
        Countries.DeleteAll(trx);
        trx.Commit();
      }
      catch (Exception ex)
      {
        trx.Rollback();
        throw new Exception("Error deleting countries: " + ex.Message, ex);
      }
      finally
      {
        if (conn != null && conn.State == ConnectionState.Open)
          conn.Close();
      }
    }
  }
}
