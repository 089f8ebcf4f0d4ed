/*
 * Plain data holders for publishing metadata: an attribute with namespace, namespace URL, name and
 * value; a property with category, name, type, units and value; a resource with role, MIME type
 * and path; and a property bag that groups a property collection and a list of reference strings
 * under an id and a namespace. The two collections keep items in an untyped ArrayList, drop nulls
 * on Add and have internal constructors, so outside code reaches a property collection only
 * through a bag's Properties. No type checks its strings, so any of them may be null.
 */
using System;
using System.Collections;
using System.Collections.Specialized;
using System.IO;
using System.Xml.Serialization;
using System.Runtime.CompilerServices;
using System.Collections.Generic;
using EvnoTec.ZaldeLix.PlottingServices;
using EvnoTec.ZaldeLix.DatabaseServices;
using EvnoTec.ZaldeLix.Geometry;
using EvnoTec.ZaldeLix.GraphicsInterface;
using EvnoTec.ZaldeLix.Colors;
namespace EvnoTec.ZaldeLix.Publishing
{
  public sealed class EPlotAttribute
  {
    private string m_name;
    private string m_ns;
    private string m_nsUrl;
    private string m_value;

    /// <summary>
    /// All four arguments are strings, so a positional call that swaps them still compiles; the
    /// order is namespace, namespace URL, name, then value.
    /// </summary>
    public EPlotAttribute(string ns, string nsUrl, string name, string value)
    {
      m_name = name;
      m_ns = ns;
      m_nsUrl = nsUrl;
      m_value = value;
    }

    public EPlotAttribute()
    {
      m_name = null;
      m_ns = null;
      m_nsUrl = null;
      m_value = null;
    }

    private void setNull()
    {
      m_name = null;
      m_ns = null;
      m_nsUrl = null;
      m_value = null;
    }

    public string Name
    {
      get
      {
        return m_name;
      }
      set
      {
        m_name = value;
      }
    }
    public string Ns
    {
      get
      {
        return m_ns;
      }
      set
      {
        m_ns = value;
      }
    }
    public string NsUrl
    {
      get
      {
        return m_nsUrl;
      }
      set
      {
        m_nsUrl = value;
      }
    }
    public string Value
    {
      get
      {
        return m_value;
      }
      set
      {
        m_value = value;
      }
    }
  }


  /// <summary>
  /// Every stored item is an EPlotAttribute because only the typed Add and indexer put items in,
  /// which keeps the cast in the getter from failing.
  /// </summary>
  public sealed class EPlotAttributeCollection : ICollection, System.Collections.IEnumerable
  {
    private ArrayList m_attributes;

    internal EPlotAttributeCollection()
    {
      m_attributes = new ArrayList();
    }

    #region ICollection Members
    public void Add(EPlotAttribute value)
    {
      // A null argument is ignored without error, so Count does not grow.
      if (null != value)
        m_attributes.Add(value);
    }

    public void Clear()
    {
      m_attributes.Clear();
    }

    /// <summary>
    /// Copies Count items into arr starting at index, so arr needs at least index + Count slots (3
    /// items at index 2 need length 5); if it is shorter, SetValue throws partway and the slots
    /// already written stay written.
    /// </summary>
    public void CopyTo(Array arr, int index)
    {
      int i = 0;
      for (; i < this.Count; i++)
        arr.SetValue(m_attributes[i], (i + index));
    }

    public IEnumerator GetEnumerator()
    {
      return m_attributes.GetEnumerator();
    }

    public int Count
    {
      get
      {
        return m_attributes.Count;
      }
    }

    public bool IsSynchronized
    {
      get
      {
        return false;
      }
    }

    public object SyncRoot
    {
      get
      {
        return null;
      }
    }

    public EPlotAttribute this[int index]
    {
      get
      {
        return (EPlotAttribute)m_attributes[index];
      }
      // Setting inserts rather than replaces: with [a, b], this[0] = c gives [c, a, b] and Count
      // 3, and an index equal to Count appends. A null value or an index above Count is ignored,
      // while a negative index passes the check and Insert throws.
      set
      {
        if ((null != value) && (index <= m_attributes.Count))
          m_attributes.Insert(index, value);
      }
    }
    #endregion
  }


  public sealed class EPlotProperty
  {
    private string m_category;
    private string m_name;
    private string m_type;
    private string m_units;
    private string m_value;

    /// <summary>
    /// Only name and value are set; type, units and category start null until their setters are
    /// used.
    /// </summary>
    public EPlotProperty(string name, string val)
    {
      m_name = name;
      m_value = val;
      m_type = null;
      m_units = null;
      m_category = null;
    }
    public EPlotProperty()
    {
      m_name = null;
      m_value = null;
      m_type = null;
      m_units = null;
      m_category = null;
    }

    public string Category
    {
      get
      {
        return m_category;
      }
      set
      {
        m_category = value;
      }
    }
    public string Name
    {
      get
      {
        return m_name;
      }
      set
      {
        m_name = value;
      }
    }
    public string Type
    {
      get
      {
        return m_type;
      }
      set
      {
        m_type = value;
      }
    }
    public string Units
    {
      get
      {
        return m_units;
      }
      set
      {
        m_units = value;
      }
    }
    public string Value
    {
      get
      {
        return m_value;
      }
      set
      {
        m_value = value;
      }
    }
  }


  /// <summary>
  /// Every constructor creates both inner collections, so Properties and References are not null
  /// after construction, and Properties has no setter, so its instance stays the same for the bag's
  /// lifetime.
  /// </summary>
  public sealed class EPlotPropertyBag
  {
    private string m_id;
    private string m_namespaceLocation;
    private string m_namespaceUrl;
    private EPlotPropertyCollection m_propertyCollection;
    private StringCollection m_references;

    public EPlotPropertyBag(string id, string namespaceUrl, string namespaceLocation)
    {
      m_id = id;
      m_namespaceUrl = namespaceUrl;
      m_namespaceLocation = namespaceLocation;
      m_references = new StringCollection();
      m_propertyCollection = new EPlotPropertyCollection();
    }

    public EPlotPropertyBag()
    {
      m_id = null;
      m_namespaceUrl = null;
      m_namespaceLocation = null;
      m_references = new StringCollection();
      m_propertyCollection = new EPlotPropertyCollection();
    }

    public string Id
    {
      get
      {
        return m_id;
      }
      set
      {
        m_id = value;
      }
    }
    public string NamespaceLocation
    {
      get
      {
        return m_namespaceLocation;
      }
      set
      {
        m_namespaceLocation = value;
      }
    }
    public string NamespaceUrl
    {
      get
      {
        return m_namespaceUrl;
      }
      set
      {
        m_namespaceUrl = value;
      }
    }
    public EPlotPropertyCollection Properties
    {
      get
      {
        return m_propertyCollection;
      }
    }
    public StringCollection References
    {
      get
      {
        return m_references;
      }
      // Copies the items of value into the existing collection instead of keeping value, so later
      // changes to the passed collection do not reach the bag. A null value throws when its Count
      // is read, after the current references have already been cleared.
      set
      {
        m_references.Clear();
        int i = 0;
        for (; i < value.Count; i++)
          m_references.Add(value[i]);
      }
    }

  }


  /// <summary>
  /// Same storage and null-dropping rules as the attribute collection, typed for EPlotProperty.
  /// </summary>
  public sealed class EPlotPropertyCollection : ICollection
  {
    private ArrayList m_properties;

    internal EPlotPropertyCollection()
    {
      m_properties = new ArrayList();
    }

    #region ICollection Members
    public void Add(EPlotProperty value)
    {
      if (null != value)
        m_properties.Add(value);
    }

    public void Clear()
    {
      m_properties.Clear();
    }
    public void CopyTo(Array array, int index)
    {
      int i = 0;
      for (; i < Count; i++)
        array.SetValue(m_properties[i], i + index);
    }

    public IEnumerator GetEnumerator()
    {
      return m_properties.GetEnumerator();
    }

    public int Count
    {
      get
      {
        return m_properties.Count;
      }
    }

    public bool IsSynchronized
    {
      get
      {
        return false;
      }
    }

    public object SyncRoot
    {
      get
      {
        return null;
      }
    }

    public EPlotProperty this[int index]
    {
      get
      {
        return (EPlotProperty)m_properties[index];
      }
      // Like the attribute indexer, an index from 0 to Count inserts and shifts later items up by
      // one instead of overwriting.
      set
      {
        if ((null != value) && (index <= Count))
          m_properties.Insert(index, value);
      }
    }

    #endregion
  }


  public sealed class EPlotResource
  {
    private string m_mime;
    private string m_path;
    private string m_role;

    public EPlotResource(string role, string mime, string path)
    {
      m_mime = mime;
      m_path = path;
      m_role = role;
    }
    public EPlotResource()
    {
      m_role = null;
      m_mime = null;
      m_path = null;
    }

    public string Mime
    {
      get
      {
        return m_mime;
      }
      set
      {
        m_mime = value;
      }
    }
    public string Path
    {
      get
      {
        return m_path;
      }
      set
      {
        m_path = value;
      }
    }
    public string Role
    {
      get
      {
        return m_role;
      }
      set
      {
        m_role = value;
      }
    }
  }

}
