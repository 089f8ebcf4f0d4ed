/*
 * Typed list view over a Menu's m_menuItems store: it keeps no items itself, so every add, remove
 * or read goes straight to the owner's list and changes show through the Menu at once. Each typed
 * member casts to object and forwards, while the explicit IList and ICollection members pass
 * untyped values through unchanged, so they can place non-MenuItem objects in the store.
 */
using System.Collections;
using System;
using System.Windows.Forms;
using System.Windows;

namespace EvnoTec.ZaldeLix.Windows
{
  public sealed class MenuItemCollection : IList, ICollection, IEnumerable
  {
    internal Menu m_owner;

    /// <summary>
    /// The owner is stored as given and dereferenced on every call, so a null owner fails only at
    /// first use.
    /// </summary>
    public MenuItemCollection(Menu owner)
    {
      this.m_owner = owner;
    }

    public int Add(MenuItem value)
    {
      return this.m_owner.m_menuItems.Add((object) value);
    }

    int IList.Add(object value)
    {
      return this.m_owner.m_menuItems.Add(value);
    }

    public bool Contains(MenuItem value)
    {
      return this.m_owner.m_menuItems.Contains((object) value);
    }

    bool IList.Contains(object value)
    {
      return this.m_owner.m_menuItems.Contains(value);
    }

    public int IndexOf(MenuItem value)
    {
      return this.m_owner.m_menuItems.IndexOf((object) value);
    }

    int IList.IndexOf(object value)
    {
      return this.m_owner.m_menuItems.IndexOf(value);
    }

    public void Insert(int index, MenuItem value)
    {
      this.m_owner.m_menuItems.Insert(index, (object) value);
    }

    void IList.Insert(int index, object value)
    {
      this.m_owner.m_menuItems.Insert(index, value);
    }

    public void Remove(MenuItem value)
    {
      this.m_owner.m_menuItems.Remove((object) value);
    }

    void IList.Remove(object value)
    {
      this.m_owner.m_menuItems.Remove(value);
    }

    /// <summary>
    /// Copies in list order with size as the start offset in arrayPt: three items and size 2 fill
    /// arrayPt[2] to arrayPt[4], so arrayPt needs at least Count plus size slots or an
    /// IndexOutOfRangeException is thrown.
    /// </summary>
    public void CopyTo(MenuItem[] arrayPt, int size)
    {
      for (int index = 0; index < this.m_owner.m_menuItems.Count; ++index)
      {
        MenuItem menuItem = (MenuItem) this.m_owner.m_menuItems[index];
        arrayPt[index + size] = menuItem;
      }
    }

    void ICollection.CopyTo(Array arr, int size)
    {
      this.m_owner.m_menuItems.CopyTo(arr, size);
    }

    public void RemoveAt(int index)
    {
      this.m_owner.m_menuItems.RemoveAt(index);
    }

    public void Clear()
    {
      this.m_owner.m_menuItems.Clear();
    }

    public IEnumerator GetEnumerator()
    {
      return this.m_owner.m_menuItems.GetEnumerator();
    }

    public int Count
    {
      get
      {
        return this.m_owner.m_menuItems.Count;
      }
    }

    public MenuItem this[int index]
    {
      get
      {
        // The cast throws InvalidCastException if a non-MenuItem entry was added through the IList
        // members.
        return (MenuItem) this.m_owner.m_menuItems[index];
      }
      set
      {
        this.m_owner.m_menuItems[index] = (object) value;
      }
    }

    object IList.this[int index]
    {
      get
      {
        return this.m_owner.m_menuItems[index];
      }
      set
      {
        this.m_owner.m_menuItems[index] = value;
      }
    }

    object ICollection.SyncRoot
    {
      get
      {
        return this.m_owner.m_menuItems.SyncRoot;
      }
    }

    bool ICollection.IsSynchronized
    {
      get
      {
        return this.m_owner.m_menuItems.IsSynchronized;
      }
    }

    bool IList.IsFixedSize
    {
      get
      {
        return this.m_owner.m_menuItems.IsFixedSize;
      }
    }

    bool IList.IsReadOnly
    {
      get
      {
        return this.m_owner.m_menuItems.IsReadOnly;
      }
    }
  }
}
