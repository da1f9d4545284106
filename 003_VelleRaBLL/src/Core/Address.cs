/*
 * Wraps one stored address row as an editable business object that tracks its own save state. A
 * new instance starts in the Added state with no ID. Loading by ID or from a search row gives an
 * Unchanged instance, and each property setter raises the state through SetModified.
 * ApplyDataChanges then picks insert, update or delete on the Addresses data layer inside the
 * caller's transaction, and resets the state to Unchanged. Static helpers run searches that wrap
 * each result row without another query, and remove orphan rows in a transaction of their own.
 */
using System;
using System.Data;
using VelleRa.DAL;
using VelleRa.DAL.Core;

namespace VelleRa.BLL.Core
{
  public class Address : BaseBusinessObject
  {
    private int _addressID;
    private string _streetInfo;
    private string _place;
    private string _zip;
    private string _district;
    private string _province;
    private string _addressState;
    private string _country;
    private string _salbLevel1;
    private string _salbLevel2;
    private string _phoneNumber;
    private string _email;
    private string _createdBy;
    private string _lastUpdatedBy;
    private DateTime _lastUpdatedAt;

    public Address()
    {
      // int.MinValue marks an unsaved address until Addresses.Add returns the real ID, so
      // DisplayName shows "(-2147483648)" for a new address.
      _addressID = int.MinValue; // for add, there is no ID
      _streetInfo = null;
      _place = null;
      _zip = null;
      _district = null;
      _province = null;
      _addressState = null;
      _country = null;
      _salbLevel1 = null;
      _salbLevel2 = null;
      _phoneNumber = null;
      _email = null;

      _createdBy = null;
      _lastUpdatedBy = null;
      _lastUpdatedAt = Global.UNDEFINEDDATE;

      // Added makes the next save insert; later setter calls keep it Added, because SetModified
      // takes Max(Added=2, Updated=1), which is 2.
      state = DataState.Added;
    }

    public Address(int addressID)
    {
      _addressID = addressID;
      // Throws ArgumentException when no row matches the ID; the state is set only after a
      // successful load.
      LoadFromDatabase();
      state = DataState.Unchanged;
    }

    private Address(DataRow dr)
    {
      // Used by SearchAddresses so each result row becomes an object without a second database
      // query per address.
      LoadFieldsFromDataRow(dr, ref _addressID, ref _streetInfo, ref _place, ref _zip, ref _district, ref _province, ref _addressState, ref _country, ref _salbLevel1, ref _salbLevel2, ref _phoneNumber, ref _email, ref _createdBy, ref _lastUpdatedBy, ref _lastUpdatedAt);
      state = DataState.Unchanged;
    }

    public int AddressID
    {
      get { return _addressID; }
    }

    public string StreetInfo
    {
      get { return _streetInfo; }
      // Every setter marks the object modified even when the value is the same: Unchanged(0)
      // becomes Updated(1), while Added(2) and Deleted(3) are kept.
      set { _streetInfo = value; SetModified(); }
    }

    public string Place
    {
      get { return _place; }
      set { _place = value; SetModified(); }
    }

    public string ZIP
    {
      get { return _zip; }
      set { _zip = value; SetModified(); }
    }

    public string District
    {
      get { return _district; }
      set { _district = value; SetModified(); }
    }

    public string Province
    {
      get { return _province; }
      set { _province = value; SetModified(); }
    }

    public string AddressState
    {
      get { return _addressState; }
      set { _addressState = value; SetModified(); }
    }

    public string Country
    {
      get { return _country; }
      set { _country = value; SetModified(); }
    }

    public string SALBLevel1
    {
      get { return _salbLevel1; }
      set { _salbLevel1 = value; SetModified(); }
    }

    public string SALBLevel2
    {
      get { return _salbLevel2; }
      set { _salbLevel2 = value; SetModified(); }
    }

    public string PhoneNumber
    {
      get { return _phoneNumber; }
      set { _phoneNumber = value; SetModified(); }
    }

    public string Email
    {
      get { return _email; }
      set { _email = value; SetModified(); }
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

    public string DisplayName
    {
      get
      {
        System.Text.StringBuilder sb = new System.Text.StringBuilder();
        Global.StringAppendIfNotNull(sb, StreetInfo, ", ");
        Global.StringAppendIfNotNull(sb, Place, ", ");
        Global.StringAppendIfNotNull(sb, ZIP, ", ");
        Global.StringAppendIfNotNull(sb, District, ", ");
        Global.StringAppendIfNotNull(sb, Province, ", ");
        Global.StringAppendIfNotNull(sb, AddressState, ", ");
        Global.StringAppendIfNotNull(sb, Country, " - ");
        // When none of the parts were appended, Global.NoDataLabel takes their place; the ID in
        // parentheses is appended in every case.
        sb.Append((sb.Length != 0 ? string.Empty : Global.NoDataLabel) + " (" + this.AddressID + ")");
        return sb.ToString();
      }
    }

    /// <summary>
    /// Unchanged falls through the switch and writes nothing. If a data-layer call throws, the
    /// state reset at the end is skipped, so the object keeps its pending state for a retry.
    /// </summary>
    public override void ApplyDataChanges(IDbTransaction trx)
    {
      switch (State)
      {
        case DataState.Added:
          // A name set earlier through SetCreatedByImport is kept; otherwise the current user is
          // recorded as creator.
          if (_createdBy == null)
            _createdBy = Global.CurrentUser.UserName;

          _lastUpdatedAt = System.DateTime.Now;
          // The ID returned by the insert replaces the int.MinValue placeholder, so later updates
          // and deletes target the new row.
          _addressID = Addresses.Add(trx, _streetInfo, _place, _zip, _district, _province, _addressState, _country, _salbLevel1, _salbLevel2, _phoneNumber, _email, _createdBy, _lastUpdatedAt);
          break;
        case DataState.Updated:
          _lastUpdatedBy = Global.CurrentUser.UserName;
          _lastUpdatedAt = System.DateTime.Now;
          Addresses.Update(trx, _addressID, _streetInfo, _place, _zip, _district, _province, _addressState, _country, _salbLevel1, _salbLevel2, _phoneNumber, _email, _lastUpdatedBy, _lastUpdatedAt);
          break;
        case DataState.Deleted:
          Addresses.Delete(trx, _addressID);
          break;
      }

      state = DataState.Unchanged;
    }

    /// <summary>
    /// Only the first returned row is used; an empty result throws ArgumentException, and Reload
    /// passes that to its caller.
    /// </summary>
    protected override void LoadFromDatabase()
    {
      DataTable dt = Addresses.Get(_addressID);

      if (dt.Rows.Count == 0)
        throw new ArgumentException("No address exists with the given ID.");

      LoadFieldsFromDataRow(dt.Rows[0], ref _addressID, ref _streetInfo, ref _place, ref _zip, ref _district, ref _province, ref _addressState, ref _country, ref _salbLevel1, ref _salbLevel2, ref _phoneNumber, ref _email, ref _createdBy, ref _lastUpdatedBy, ref _lastUpdatedAt);
    }

    public override string ToString()
    {
      return DisplayName;
    }

    /// <summary>
    /// A null name is ignored; only an insert writes CreatedBy, so this has no effect on an address
    /// that is already saved.
    /// </summary>
    public void SetCreatedByImport(string userName)
    {
      if (userName != null)
        _createdBy = userName;
    }

    public static int CountSearchResults(string searchText)
    {
      return Addresses.CountSearchResults(searchText);
    }

    /// <summary>
    /// Every returned address is Unchanged, so saving the list untouched writes nothing for these
    /// items.
    /// </summary>
    public static BaseDataList<Address> SearchAddresses(string searchText)
    {
      BaseDataList<Address> addr = new BaseDataList<Address>();

      DataTable dt = Addresses.Search(searchText);
      foreach (DataRow dr in dt.Rows)
      {
        addr.Add(new Address(dr));
      }

      return addr;
    }

    /// <summary>
    /// Runs in its own transaction and connection, rolls back on any failure, and rethrows with the
    /// inner exception attached.
    /// </summary>
    public static void CleanupOrphans()
    {
      IDbConnection conn;
      IDbTransaction trx = DBHelper.GetNewTransaction(out conn);

      try
      {
        Addresses.DeleteOrphans(trx);
        trx.Commit();
      }
      catch (Exception ex)
      {
        trx.Rollback();
        throw new Exception("Error deleting orphan addresses: " + ex.Message, ex);
      }
      finally
      {
        if (conn != null && conn.State == ConnectionState.Open)
          conn.Close();
      }
    }

    /// <summary>
    /// Shared by the row constructor and LoadFromDatabase. AddressID, CreatedBy and LastUpdatedAt
    /// are cast directly, so a DBNull in those columns throws InvalidCastException; the other
    /// columns go through GetNullableString.
    /// </summary>
    private static void LoadFieldsFromDataRow(System.Data.DataRow dr, ref int addressID, ref string streetInfo, ref string place, ref string zip, ref string district, ref string province, ref string addressState, ref string country, ref string salbLevel1, ref string salbLevel2, ref string phoneNumber, ref string email, ref string createdBy, ref string lastUpdatedBy, ref DateTime lastUpdatedAt)
    {
      addressID = (int)dr["AddressID"];
      streetInfo = DBHelper.GetNullableString(dr["StreetInfo"]);
      place = DBHelper.GetNullableString(dr["Place"]);
      zip = DBHelper.GetNullableString(dr["ZIP"]);
      district = DBHelper.GetNullableString(dr["District"]);
      province = DBHelper.GetNullableString(dr["Province"]);
      // The database column "State" feeds AddressState, not the save state inherited from the base
      // class.
      addressState = DBHelper.GetNullableString(dr["State"]);
      country = DBHelper.GetNullableString(dr["Country"]);
      salbLevel1 = DBHelper.GetNullableString(dr["SALBLevel1"]);
      salbLevel2 = DBHelper.GetNullableString(dr["SALBLevel2"]);
      phoneNumber = DBHelper.GetNullableString(dr["PhoneNumber"]);
      email = DBHelper.GetNullableString(dr["Email"]);
      createdBy = (string)dr["CreatedBy"];
      lastUpdatedBy = DBHelper.GetNullableString(dr["LastUpdatedBy"]);
      lastUpdatedAt = (DateTime)dr["LastUpdatedAt"];
    }
  }
}
