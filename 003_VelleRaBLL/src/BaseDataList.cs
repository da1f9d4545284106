using System;
using System.Collections.Generic;
using System.Data;
using System.Reflection;
using VelleRa.DAL;

namespace VelleRa.BLL
{
  /// <summary>
  /// Generic collection of BaseBusinessObject(s).
  /// </summary>
  /// <typeparam name="T">Any business object type that derives from BaseBusinessObject.</typeparam>
  public class BaseDataList<T> : List<T> where T: BaseBusinessObject
  {
    private List<T> _deletedItems = new List<T>();
    private List<T> _filteredItems = new List<T>();

    private BaseBusinessObject.DataState _state = BaseBusinessObject.DataState.Unchanged;

    /// <summary>
    /// Destructor: clean up memory.
    /// </summary>
    ~BaseDataList()
    {
      _deletedItems.Clear();
      _deletedItems = null;

      _filteredItems.Clear();
      _filteredItems = null;

      this.Clear();
    }

    /// <summary>
    /// The data state, which determines what needs to be done when saving changes.
    /// If items have been removed with delete, the list returns Deleted state; otherwise it returns the highest state of its items.
    /// </summary>
    public BaseBusinessObject.DataState State
    {
      // If any deleted items exist, we have to save even if the rest of the list
      // does not need updating (so return BaseBusinessObject.DataState.Deleted)
      get
      {
        if (_deletedItems.Count > 0)
          return BaseBusinessObject.DataState.Deleted;

        if (_state != BaseBusinessObject.DataState.Unchanged)
          return _state;

        foreach (T bo in this)
        {
          _state = (BaseBusinessObject.DataState)Math.Max((int)_state, (int)bo.State);
          if (_state == BaseBusinessObject.DataState.Added)
            break; // nothing can be bigger that Added state
        }

        return _state;
      }
    }

    /// <summary>
    /// Saves changes made to the collection. This includes adding new items, updating existing items and
    /// deleting those items that have been marked as deleted by this object.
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
      catch (Exception)
      {
        trx.Rollback();
        throw;
      }
      finally
      {
        if (conn != null && conn.State == ConnectionState.Open)
          conn.Close();
      }
    }

    /// <summary>
    /// Saves changes made to the collection. This includes adding new items, updating existing items and
    /// deleting those items that have been marked as deleted by this object.
    /// </summary>
    /// <param name="trx">DB transaction to use.</param>
    public void ApplyDataChanges(IDbTransaction trx)
    {
      // The states are kept so that, when an item fails and the transaction is rolled back,
      // the items saved before it are saved again on the next try.
      List<BaseBusinessObject.DataState> states = this.ConvertAll(bo => bo.State);
      try
      {
        // Delete removed objects
        for (int i = 0; i < _deletedItems.Count; i++)
        {
          T bo = _deletedItems[i];
          bo.ApplyDataChanges(trx);
        }

        // Update objects
        for (int i = 0; i < this.Count; i++)
        {
          T bo = this[i];
          bo.ApplyDataChanges(trx);
        }
      }
      catch (Exception)
      {
        _deletedItems.ForEach(bo => bo.SetDeleted());
        for (int i = 0; i < this.Count; i++)
          this[i].state = states[i];
        throw;
      }
      _deletedItems.Clear();

      _state = BaseBusinessObject.DataState.Unchanged;
    }

    /// <summary>
    /// Clears the collection and discards any data changes made including 
    /// items that have been added, updated or deleted.
    /// </summary>
    public void DiscardDataChanges()
    {
      Clear();
      _deletedItems.Clear();
      LoadFromDatabase();
      _state = BaseBusinessObject.DataState.Unchanged;
    }

    /// <summary>
    /// Loads the collection with data from the database.
    /// </summary>
    protected virtual void LoadFromDatabase()
    {
    }

    /// <summary>
    /// Removes the specified item from collection and marks it as deleted which will
    /// ensure that is deleted from the database.
    /// </summary>
    /// <param name="item">Item to be deleted.</param>
    /// <returns></returns>
    public bool RemoveWithDelete(T item)
    {
      bool b = Remove(item);
      if (b)
      {
        item.SetDeleted();
        _deletedItems.Add(item);
      }
      return b;
    }

    /// <summary>
    /// Returns the first item whose property equals the specified value, or null if no such item is found.
    /// </summary>
    /// <param name="propertyName">Name of the property (for which the search is performed).</param>
    /// <param name="searchedValue">The value used in search.</param>
    /// <returns></returns>
    public object SmartFind(string propertyName, object searchedValue)
    {
      if (this.Count > 0)
      {
        return this.Find(bbObject =>
        {
          var prop = bbObject.GetType().GetProperty(propertyName);
          if (prop != null)
          {
            if (object.Equals(prop.GetValue(bbObject, null), searchedValue))
              return true;
            else
              return false;
          }
          else
            return false;

        });
      }
      else
        return null;
    }

    public void FilterAt(int index)
    {
      _filteredItems.Add(this[index]);
      this.RemoveAt(index);
    }

    public void Filter(T item)
    {
      _filteredItems.Add(item);
      this.Remove(item);
    }

    public void UnfilterAll()
    {
      this.AddRange(_filteredItems);
      _filteredItems.Clear();
    }
  }
}
