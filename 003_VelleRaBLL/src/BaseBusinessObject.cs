using System;
using System.Data;
using VelleRa.DAL;

namespace VelleRa.BLL
{
  /// <summary>
  /// Base class for all the business objects.
  /// </summary>
  public abstract class BaseBusinessObject
  {
    /// <summary>
    /// Enumeration that indicates the current state of the data object. 
    /// This determines what will be done when the object data is saved (e.g. inserted, updated, etc.)
    /// </summary>
    public enum DataState
    {
      Unchanged,
      Updated,
      Added,
      Deleted
    }

    protected internal BaseBusinessObject.DataState state;

    /// <summary>
    /// Loads data from the database.
    /// </summary>
    protected abstract void LoadFromDatabase();

    /// <summary>
    /// Applies any changes to the BusinessObject data. If data already exists, they will be updated. If they don't exist,
    /// new data will be inserted.
    /// </summary>
    /// <param name="trx">Transaction to be used for any database operation.</param>
    public abstract void ApplyDataChanges(IDbTransaction trx);

    /// <summary>
    /// Gets the current state of the object data which determines what will be done when saving changes.
    /// </summary>
    public BaseBusinessObject.DataState State
    {
      get { return this.state; }
    }

    /// <summary>
    /// Applies any changes to the BusinessObject data. If data already exists, they will be updated. If they don't exist,
    /// new data will be inserted.
    /// </summary>
    public void ApplyDataChanges()
    {
      IDbConnection conn;
      IDbTransaction trx = DBHelper.GetNewTransaction(out conn);

      try
      {
        this.ApplyDataChanges(trx);
        trx.Commit();
      }
      catch (Exception ex)
      {
        trx.Rollback();
        throw new Exception("Error applying data changes: " + ex.Message, ex);
      }
      finally
      {
        if (conn != null && conn.State == ConnectionState.Open)
          conn.Close();
      }
    }

    /// <summary>
    /// Discards any changes previously made on BusinessObject data since the last save or load from DB.
    /// </summary>
    public void DiscardDataChanges()
    {
      if (this.state == BaseBusinessObject.DataState.Updated || this.state == BaseBusinessObject.DataState.Deleted)
        this.Reload();
    }

    /// <summary>
    /// Reloads data from database. All changes made on the data since the last save will be lost.
    /// </summary>
    public void Reload()
    {
      this.LoadFromDatabase();
      this.state = BaseBusinessObject.DataState.Unchanged;
    }

    /// <summary>
    /// Method used internally by property setters to indicate that the object is modified.
    /// </summary>
    public void SetModified()
    {
      this.state = (BaseBusinessObject.DataState)Math.Max((int)this.state, (int)BaseBusinessObject.DataState.Updated);
    }

    /// <summary>
    /// Method used internally by derived classes to indicate that the object is deleted.
    /// </summary>
    public void SetDeleted()
    {
      this.state = BaseBusinessObject.DataState.Deleted;
    }
  }
}
