/*
 * Wraps an unmanaged registry key handle together with a read-only flag, and releases the handle
 * through RegCloseKey when Close or Dispose runs. Close and both Dispose paths share the one
 * handle field. Close nulls that field after a successful close, so later calls do nothing.
 */
using System;
using System.Runtime.ExceptionServices;
using System.Runtime.InteropServices;
using Microsoft.Win32;
using EvnoTec.ZaldeLix.ApplicationServices;

unsafe internal sealed partial class ConfigurationSectionOnRegistry : IConfigurationSection
{
    private HKEY__* m_hKey;
    private bool m_readOnly;

    public ConfigurationSectionOnRegistry(HKEY__* hKey, bool readOnly)
    {
        m_hKey = hKey;
        m_readOnly = readOnly;
    }

    /// <summary>
    /// Both branches close the key, so an explicit Dispose and any call to Dispose(false) release
    /// the handle the same way.
    /// </summary>
    [HandleProcessCorruptedStateExceptions]
    protected void Dispose(bool disposing)
    {
        if (disposing)
        {
            Close();
        }
        else
        {
            Close();
        }
    }

    /// <summary>
    /// See the RegCloseKey documentation.
    /// </summary>
    public void Close()
    {
        if (m_hKey != null)
        {
            int res = Module1.RegCloseKey(m_hKey);
            // A nonzero status is turned into an exception before m_hKey is cleared, so the handle
            // stays set after a failed close.
            if (res != 0)
            {
                Marshal.ThrowExceptionForHR(Marshal.GetHRForLastWin32Error());
            }
            m_hKey = null;
        }
    }

    #region IConfigurationSection Members

    public bool IsReadOnly
    {
        get { return m_readOnly; }
    }

    /// <summary>
    /// Guard for members that would change the section; it throws while the section is read-only.
    /// </summary>
    private void throwIfReadOnly()
    {
        if (m_readOnly)
        {
            throw new InvalidOperationException("The object is read-only.");
        }
    }

    #endregion

    #region IDisposable Members

    public void Dispose()
    {
        Dispose(true);
        GC.SuppressFinalize(this);
    }

    #endregion
}
