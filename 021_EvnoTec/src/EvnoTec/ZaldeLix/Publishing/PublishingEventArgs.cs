/*
 * Event argument classes for the publishing steps, each filled once through an internal
 * constructor and exposing only getters, so handlers can read the values but cannot replace them.
 * Six of them also keep an IntPtr to a native info structure that only a private GetImpObj reads,
 * by casting it to a typed pointer, and PublishUIEventArgs exposes a raw IUnknown double pointer.
 * Every class also has a parameterless internal constructor that leaves its fields at their
 * defaults. Boolean parameters and getters carry one-byte marshaling attributes for interop.
 */
using System;
using EvnoTec.ZaldeLix.DatabaseServices;
using EvnoTec.ZaldeLix.PlottingServices;
using System.Runtime.InteropServices;
namespace EvnoTec.ZaldeLix.Publishing
{
  #region Event Arguments

  public class AboutToBeginBackgroundPublishingEventArgs : EventArgs
  {
    #region Constructors

    /// <summary>
    /// The IntPtr is stored as given and only read back through GetImpObj; nothing here frees it,
    /// so the native structure must stay valid for as long as the pointer returned by GetImpObj is
    /// used. The U1 attribute describes the flag as a one-byte boolean for interop and has no
    /// effect on a plain managed call.
    /// </summary>
    internal AboutToBeginBackgroundPublishingEventArgs(DsdData dsddata, IntPtr publishBeforeJobInfo,
                                                       [MarshalAs(UnmanagedType.U1)] bool jobwillpublishinbackground)
    {
      m_dsddata = dsddata;
      m_pPublishBeforeJobInfo = publishBeforeJobInfo;
      m_jobwillpublishinbackground = jobwillpublishinbackground;
    }

    /// <summary>
    /// Leaves DsdData null, the flag false and the pointer IntPtr.Zero, so GetImpObj on such an
    /// instance yields a null pointer.
    /// </summary>
    internal AboutToBeginBackgroundPublishingEventArgs()
    {
    }

    #endregion

    #region Properties

    public DsdData DsdData
    {
      get { return m_dsddata; }
    }

    public bool JobWillPublishInBackground
    {
        [return: MarshalAs(UnmanagedType.U1)]
        get { return m_jobwillpublishinbackground; }
    }

    #endregion

    #region unmanage

    /// <summary>
    /// Reinterprets the stored address as a typed pointer without any check; nothing is copied, so
    /// reads through the result go straight to native memory, and IntPtr.Zero becomes a null
    /// pointer.
    /// </summary>
    private unsafe ZcPublishBeforeJobInfo* GetImpObj()
    {
      return (ZcPublishBeforeJobInfo*) m_pPublishBeforeJobInfo.ToPointer();
    }

    #endregion

    #region Fields

    /// <summary>
    /// These fields are written only by the constructor with arguments; the class offers no way to
    /// update them afterwards.
    /// </summary>
    private DsdData m_dsddata;

    private bool m_jobwillpublishinbackground;
    private IntPtr m_pPublishBeforeJobInfo;

    #endregion
  }

  public class AboutToBeginPublishingEventArgs : EventArgs
  {
    #region Constructors

    /// <summary>
    /// Parameter order is DsdData, native pointer, logger, flag; the before-job arguments take the
    /// same first two but no logger, so positional callers must match each signature separately.
    /// </summary>
    internal AboutToBeginPublishingEventArgs(DsdData dsddata, IntPtr publishBeginJobInfo, PlotLogger plotlogger,
                                             [MarshalAs(UnmanagedType.U1)] bool jobwillpublishinbackground)
    {
      m_dsddata = dsddata;
      m_plotlogger = plotlogger;
      m_jobwillpublishinbackground = jobwillpublishinbackground;
      m_pPublishBeginJobInfo = publishBeginJobInfo;
    }

    internal AboutToBeginPublishingEventArgs()
    {
    }

    #endregion

    #region Properties

    public DsdData DsdData
    {
      get { return m_dsddata; }
    }

    public bool JobWillPublishInBackground
    {
        [return: MarshalAs(UnmanagedType.U1)]
        get { return m_jobwillpublishinbackground; }
    }

    public PlotLogger PlotLogger
    {
      get { return m_plotlogger; }
    }

    #endregion

    #region unmanage

    private unsafe ZcPublishBeginJobInfo* GetImpObj()
    {
      return (ZcPublishBeginJobInfo*) m_pPublishBeginJobInfo.ToPointer();
    }

    #endregion

    #region Fields

    private DsdData m_dsddata;

    private bool m_jobwillpublishinbackground;
    private PlotLogger m_plotlogger;
    private IntPtr m_pPublishBeginJobInfo;

    #endregion
  }

  public class BeginAggregationEventArgs : EventArgs
  {
    #region Constructors

    /// <summary>
    /// Here the native pointer comes first and the password precedes the file name; both strings
    /// are returned unchanged by the getters.
    /// </summary>
    internal BeginAggregationEventArgs(IntPtr publishAggregationInfo, string dwfpassword, string dwffilename,
                                       PlotLogger plotlogger)
    {
      m_dwfpassword = dwfpassword;
      m_dwffilename = dwffilename;
      m_plotlogger = plotlogger;
      m_pPublishAggregationInfo = publishAggregationInfo;
    }

    internal BeginAggregationEventArgs()
    {
    }

    #endregion

    #region Properties

    public string DwfFileName
    {
      get { return m_dwffilename; }
    }

    public string DwfPassword
    {
      get { return m_dwfpassword; }
    }

    public PlotLogger PlotLogger
    {
      get { return m_plotlogger; }
    }

    #endregion

    #region unmanage

    /// <summary>
    /// Same unchecked cast as the other classes; after the parameterless constructor the result is
    /// a null pointer.
    /// </summary>
    private unsafe ZcPublishAggregationInfo* GetImpObj()
    {
      return (ZcPublishAggregationInfo*) m_pPublishAggregationInfo.ToPointer();
    }

    #endregion

    #region Fields

    private string m_dwffilename;
    private string m_dwfpassword;
    private PlotLogger m_plotlogger;
    private IntPtr m_pPublishAggregationInfo;

    #endregion
  }

  public class BeginPublishingSheetEventArgs : EventArgs
  {
    #region Constructors

    /// <summary>
    /// Keeps no native pointer; all three values come in through the constructor and are only read
    /// afterwards.
    /// </summary>
    internal BeginPublishingSheetEventArgs(PlotLogger plotlogger, DsdEntry dsdentry, string uniqueid)
    {
      m_plotlogger = plotlogger;
      m_dsdentry = dsdentry;
      m_uniqueid = uniqueid;
    }

    internal BeginPublishingSheetEventArgs()
    {
    }

    #endregion

    #region Properties

    public DsdEntry DsdEntry
    {
      get { return m_dsdentry; }
    }

    public PlotLogger PlotLogger
    {
      get { return m_plotlogger; }
    }

    public string UniqueId
    {
      get { return m_uniqueid; }
    }

    #endregion

    #region Fields

    private DsdEntry m_dsdentry;
    private PlotLogger m_plotlogger;
    private string m_uniqueid;

    #endregion
  }

  public class PublishEntityEventArgs : EventArgs
  {
    #region Constructors

    /// <summary>
    /// IsCancelled is captured once at construction and has no setter, so handlers see the state
    /// passed in and cannot change it through this object.
    /// </summary>
    internal PublishEntityEventArgs(IntPtr dmmEntityReactorInfo, Entity entity, PlotLogger plotlogger,
                                    [MarshalAs(UnmanagedType.U1)]bool iscancelled,string uniqueentityid, ObjectId effectiveblocklayerid)
    {
      m_entity = entity;
      m_plotlogger = plotlogger;
      m_iscancelled = iscancelled;
      m_uniqueentityid = uniqueentityid;
      m_effectiveblocklayerid = effectiveblocklayerid;
      m_pDMMEntityReactorInfo = dmmEntityReactorInfo;
    }

    internal PublishEntityEventArgs()
    {
    }

    #endregion

    #region Properties

    public ObjectId EffectiveBlockLayerId
    {
      get { return m_effectiveblocklayerid; }
    }

    public Entity Entity
    {
      get { return m_entity; }
    }

    public bool IsCancelled
    {
      [return: MarshalAs(UnmanagedType.U1)] get { return m_iscancelled; }
    }

    public PlotLogger PlotLogger
    {
      get { return m_plotlogger; }
    }

    public string UniqueEntityId
    {
      get { return m_uniqueentityid; }
    }

    #endregion

    #region unmanage

    private unsafe ZcDMMEntityReactorInfo* GetImpObj()
    {
      return (ZcDMMEntityReactorInfo*) m_pDMMEntityReactorInfo.ToPointer();
    }

    #endregion

    #region Fields

    private ObjectId m_effectiveblocklayerid;
    private Entity m_entity;

    private bool m_iscancelled;
    private IntPtr m_pDMMEntityReactorInfo;
    private PlotLogger m_plotlogger;
    private string m_uniqueentityid;

    #endregion
  }

  public class PublishEventArgs : EventArgs
  {
    #region Constructors

    /// <summary>
    /// Holds only managed values and no native pointer; the final and the temporary file names are
    /// separate strings, both supplied by the caller.
    /// </summary>
    internal PublishEventArgs(string dwfpassword, string dwffilename, [MarshalAs(UnmanagedType.U1)] bool ismultisheetdwf, string temporarydwffilename)
    {
      m_dwfpassword = dwfpassword;
      m_dwffilename = dwffilename;
      m_ismultisheetdwf = ismultisheetdwf;
      m_temporarydwffilename = temporarydwffilename;
    }

    internal PublishEventArgs()
    {
    }

    #endregion

    #region Properties

    public string DwfFileName
    {
      get { return m_dwffilename; }
    }

    public string DwfPassword
    {
      get { return m_dwfpassword; }
    }

    public bool IsMultiSheetDwf
    {
        [return: MarshalAs(UnmanagedType.U1)]
        get { return m_ismultisheetdwf; }
    }

    public string TemporaryDwfFileName
    {
      get { return m_temporarydwffilename; }
    }

    #endregion

    #region Fields

    private string m_dwffilename;
    private string m_dwfpassword;
    private bool m_ismultisheetdwf;
    private string m_temporarydwffilename;

    #endregion
  }

  public class PublishSheetEventArgs : EventArgs
  {
    #region Constructors

    /// <summary>
    /// Parameter order is pointer, rotation, paper unit, logger, plot type, database, layout id,
    /// which differs from the field order, so positional callers must follow this signature.
    /// </summary>
    internal PublishSheetEventArgs(IntPtr dmmSheetReactorInfo, PlotRotation plotrotation, PlotPaperUnit plotpaperunit, PlotLogger plotlogger,
                                   PlotType plottype, Database database, ObjectId plotlayoutid)
    {
      m_plotrotation = plotrotation;
      m_plotpaperunit = plotpaperunit;
      m_plotlogger = plotlogger;
      m_plottype = plottype;
      m_database = database;
      m_plotlayoutid = plotlayoutid;
      m_pDMMSheetReactorInfo = dmmSheetReactorInfo;
    }

    internal PublishSheetEventArgs()
    {
    }

    #endregion

    #region Properties

    public Database Database
    {
      get { return m_database; }
    }

    public ObjectId PlotLayoutId
    {
      get { return m_plotlayoutid; }
    }

    public PlotLogger PlotLogger
    {
      get { return m_plotlogger; }
    }
    public PlotPaperUnit PlotPaperUnit
    {
      get { return m_plotpaperunit; }
    }
    public PlotRotation PlotRotation
    {
      get { return m_plotrotation; }
    }
    public PlotType PlotType
    {
      get { return m_plottype; }
    }


    #endregion

    #region unmanage

    private unsafe ZcDMMSheetReactorInfo* GetImpObj()
    {
      return (ZcDMMSheetReactorInfo*) m_pDMMSheetReactorInfo.ToPointer();
    }

    #endregion

    #region Fields

    private Database m_database;
    private DsdData m_dsddata;
    private PlotLogger m_plotlogger;
    private PlotPaperUnit m_plotpaperunit;
    private PlotRotation m_plotrotation;

    private PlotType m_plottype;
    private IntPtr m_pDMMSheetReactorInfo;
    private ObjectId m_plotlayoutid;
    
    #endregion
  }

  public class PublishUIEventArgs : EventArgs
  {
    #region Constructors

    /// <summary>
    /// The double pointer is stored unchanged and the public IUnknown property hands back that same
    /// address, so reading it needs an unsafe context; nothing here calls AddRef or Release on the
    /// COM object behind it, and the default constructor leaves it null.
    /// </summary>
    internal unsafe PublishUIEventArgs(IUnknown** pUnk, DsdData dsddata, IntPtr publishUIReactorInfo,
                                       [MarshalAs(UnmanagedType.U1)] bool jobwillpublishinbackground)
    {
      m_dsddata = dsddata;
      m_jobwillpublishinbackground = jobwillpublishinbackground;
      m_pUnk = pUnk;
      m_pPublishUIReactorInfo = publishUIReactorInfo;
    }

    internal PublishUIEventArgs()
    {
    }

    #endregion

    #region Properties

    public DsdData DsdData
    {
      get { return m_dsddata; }
    }

    public unsafe IUnknown** IUnknown
    {
      get { return m_pUnk; }
    }

    public bool JobWillPublishInBackground
    {
        [return: MarshalAs(UnmanagedType.U1)]
        get { return m_jobwillpublishinbackground; }
    }

    #endregion

    #region unmanage

    private unsafe ZcPublishUIReactorInfo* GetImpObj()
    {
      return (ZcPublishUIReactorInfo*) m_pPublishUIReactorInfo.ToPointer();
    }

    #endregion

    #region Fields

    private DsdData m_dsddata;

    private bool m_jobwillpublishinbackground;
    private IntPtr m_pPublishUIReactorInfo;
    private unsafe IUnknown** m_pUnk;

    #endregion
  }

  #endregion
}
