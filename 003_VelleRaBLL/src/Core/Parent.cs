/*
 * Holds the shared fields and save logic for mothers and fathers. A private type flag chooses
 * which data-layer class to use: Mothers for Mother, and Fathers for anything else. The three
 * constructors mirror new, load-by-ID and from-row creation, leaving the state Added, Unchanged
 * and Unchanged. Setters mark the object modified, and ApplyDataChanges writes the pending change
 * through the chosen table and then resets the state.
 */
using System;
using System.Data;
using VelleRa.DAL;
using VelleRa.DAL.Core;

namespace VelleRa.BLL.Core
{
  public abstract class Parent : BaseBusinessObject
  {
    /// <summary>
    /// Protected so that only derived classes such as Father pick the kind; the value cannot change
    /// after construction.
    /// </summary>
    protected enum ParentType
    {
      Mother = 0,
      Father = 1
    }

    private Parent.ParentType _type;
    private int _parentID;
    private string _firstName;
    private string _lastName;
    private Decimal? _height;
    private Decimal? _weight;
    private DateTime? _dateOfBirth;
    private bool _dateOfBirthIsApprox;
    private string _notes;
    private string _createdBy;
    private string _lastUpdatedBy;
    private DateTime _lastUpdatedAt;

    protected Parent(Parent.ParentType type)
    {
      this._type = type;

      // Kept as int.MinValue until the insert returns an ID, which DisplayName then shows in
      // parentheses.
      this._parentID = int.MinValue; // for add, there is no ID
      this._firstName = null;
      this._lastName = null;
      this._height = new Decimal?();
      this._weight = new Decimal?();
      this._dateOfBirth = new DateTime?();
      this._dateOfBirthIsApprox = false;
      this._notes = null;

      this._createdBy = null;
      this._lastUpdatedBy = null;
      this._lastUpdatedAt = Global.UNDEFINEDDATE;

      this.state = BaseBusinessObject.DataState.Added;
    }

    protected Parent(Parent.ParentType type, int parentID)
    {
      this._type = type;

      this._parentID = parentID;
      // Reads the Mothers or Fathers table according to _type, which must already be set; throws
      // ArgumentException when the ID is not found.
      this.LoadFromDatabase();
      this.state = BaseBusinessObject.DataState.Unchanged;
    }

    protected Parent(Parent.ParentType type, System.Data.DataRow dr)
    {
      this._type = type;

      // _type is assigned first because it chooses between the MotherID and FatherID columns.
      Parent.LoadFieldsFromDataRow(this._type, dr, ref this._parentID, ref this._firstName, ref
        this._lastName, ref this._height, ref this._weight, ref this._dateOfBirth, ref this._dateOfBirthIsApprox, ref
        this._notes, ref this._createdBy, ref this._lastUpdatedBy, ref this._lastUpdatedAt);

      this.state = BaseBusinessObject.DataState.Unchanged;
    }

    /// <summary>
    /// Protected, so each derived class exposes it under its own name, as Father does with
    /// FatherID.
    /// </summary>
    protected int ParentID
    {
      get { return this._parentID; }
    }

    public string FirstName
    {
      get { return this._firstName; }
      set
      {
        this._firstName = value;
        this.SetModified();
      }
    }

    public string LastName
    {
      get { return this._lastName; }
      set
      {
        this._lastName = value;
        this.SetModified();
      }
    }

    public Decimal? Height
    {
      get { return this._height; }
      set
      {
        this._height = value;
        this.SetModified();
      }
    }

    public Decimal? Weight
    {
      get { return this._weight; }
      set
      {
        this._weight = value;
        this.SetModified();
      }
    }

    public DateTime? DateOfBirth
    {
      get { return this._dateOfBirth; }
      set
      {
        // Only the date part is stored: 14:30 on a given day becomes midnight of that day. Null is
        // stored as null.
        this._dateOfBirth = value.HasValue ? new DateTime?(value.Value.Date) : value;
        this.SetModified();
      }
    }

    public bool DateOfBirthIsApprox
    {
      get { return this._dateOfBirthIsApprox; }
      set
      {
        this._dateOfBirthIsApprox = value;
        this.SetModified();
      }
    }

    public string Notes
    {
      get { return this._notes; }
      set
      {
        this._notes = value;
        this.SetModified();
      }
    }

    public string CreatedBy
    {
      get { return this._createdBy; }
    }

    public string LastUpdatedBy
    {
      get { return this._lastUpdatedBy; }
    }

    public DateTime LastUpdatedAt
    {
      get { return this._lastUpdatedAt; }
    }

    public string DisplayName
    {
      get
      {
        System.Text.StringBuilder stringBuilder = new System.Text.StringBuilder();
        Global.StringAppendIfNotNull(stringBuilder, this.LastName, ", ");
        Global.StringAppendIfNotNull(stringBuilder, this.FirstName, ", ");
        // With both names null, Global.NoDataLabel takes their place; the ID is appended in every
        // case.
        stringBuilder.Append((stringBuilder.Length != 0 ? string.Empty : Global.NoDataLabel) + " (" + this.ParentID + ")");
        return stringBuilder.ToString();
      }
    }

    /// <summary>
    /// Each break inside the if leaves the whole switch, so a mother never reaches the Fathers call
    /// below it. Unchanged writes nothing. On an exception the state is not reset, which lets a
    /// list restore and retry it.
    /// </summary>
    public override void ApplyDataChanges(IDbTransaction trx)
    {
      switch (this.State)
      {
        case BaseBusinessObject.DataState.Added:
          // A creator set through SetCreatedByImport is kept; otherwise the current user is
          // recorded.
          if (this._createdBy == null)
            this._createdBy = Global.CurrentUser.UserName;

          this._lastUpdatedAt = DateTime.Now;
          if (this._type == Parent.ParentType.Mother)
          {
            this._parentID = Mothers.Add(trx, this._firstName, this._lastName, this._height, this._weight, this._dateOfBirth, this._dateOfBirthIsApprox, this._notes, this._createdBy, this._lastUpdatedAt);
            break;
          }

          this._parentID = Fathers.Add(trx, this._firstName, this._lastName, this._height, this._weight, this._dateOfBirth, this._dateOfBirthIsApprox, this._notes, this._createdBy, this._lastUpdatedAt);
          break;
        case BaseBusinessObject.DataState.Updated:
          // Only updates record LastUpdatedBy; inserts pass CreatedBy instead.
          this._lastUpdatedBy = Global.CurrentUser.UserName;
          this._lastUpdatedAt = DateTime.Now;
          if (this._type == Parent.ParentType.Mother)
          {
            Mothers.Update(trx, this._parentID, this._firstName, this._lastName, this._height, this._weight, this._dateOfBirth, this._dateOfBirthIsApprox, this._notes, this._lastUpdatedBy, this._lastUpdatedAt);
            break;
          }

          Fathers.Update(trx, this._parentID, this._firstName, this._lastName, this._height, this._weight, this._dateOfBirth, this._dateOfBirthIsApprox, this._notes, this._lastUpdatedBy, this._lastUpdatedAt);
          break;
        case BaseBusinessObject.DataState.Deleted:
          if (this._type == Parent.ParentType.Mother)
          {
            Mothers.Delete(trx, this._parentID);
            break;
          }

          Fathers.Delete(trx, this._parentID);
          break;
      }

      this.state = BaseBusinessObject.DataState.Unchanged;
    }

    /// <summary>
    /// Any type other than Mother reads from Fathers; only the first row returned is used.
    /// </summary>
    protected override void LoadFromDatabase()
    {
      DataTable dataTable;
      if (this._type == Parent.ParentType.Mother)
      {
        dataTable = Mothers.Get(this._parentID);
      }
      else
      {
        dataTable = Fathers.Get(this._parentID);
      }

      if (dataTable.Rows.Count == 0)
        throw new ArgumentException("No parent exists with the given ID.");

      Parent.LoadFieldsFromDataRow(this._type, dataTable.Rows[0], ref this._parentID, ref this._firstName, ref
        this._lastName, ref this._height, ref this._weight, ref this._dateOfBirth, ref this._dateOfBirthIsApprox, ref
        this._notes, ref this._createdBy, ref this._lastUpdatedBy, ref this._lastUpdatedAt);
    }

    public override string ToString()
    {
      return this.DisplayName;
    }

    /// <summary>
    /// A null name leaves the creator as it is; only inserts send CreatedBy to the database.
    /// </summary>
    public void SetCreatedByImport(string userName)
    {
      if (userName != null)
        _createdBy = userName;
    }

    /// <summary>
    /// The ID column name depends on type. ParentID, DateOfBirthIsApprox, CreatedBy and
    /// LastUpdatedAt are cast directly and throw on DBNull; the other columns use the nullable
    /// helpers.
    /// </summary>
    private static void LoadFieldsFromDataRow(Parent.ParentType type, DataRow dr, ref int parentID, ref string firstName, ref string lastName, ref Decimal? height, ref Decimal? weight, ref DateTime? dateOfBirth, ref bool dateOfBirthIsApprox, ref string notes, ref string createdBy, ref string lastUpdatedBy, ref DateTime lastUpdatedAt)
    {
      if (type == Parent.ParentType.Mother)
        parentID = (int)dr["MotherID"];
      else
        parentID = (int)dr["FatherID"];

      firstName = DBHelper.GetNullableString(dr["FirstName"]);
      lastName = DBHelper.GetNullableString(dr["LastName"]);
      height = DBHelper.GetNullableDecimal(dr["Height"]);
      weight = DBHelper.GetNullableDecimal(dr["Weight"]);
      dateOfBirth = DBHelper.GetNullableDateTime(dr["DateOfBirth"]);
      dateOfBirthIsApprox = (bool)dr["DateOfBirthIsApprox"];
      notes = DBHelper.GetNullableString(dr["Notes"]);
      createdBy = (string)dr["CreatedBy"];
      lastUpdatedBy = DBHelper.GetNullableString(dr["LastUpdatedBy"]);
      lastUpdatedAt = (DateTime)dr["LastUpdatedAt"];
    }
  }
}
