/*
 * Walks a SelectionSet by index for non-generic enumeration, starting before the first item as
 * IEnumerator requires.
 */
using EvnoTec.ZaldeLix.Runtime;
using System;
using System.Collections;
using System.Runtime.InteropServices;



internal class SelectedObjectEnumerator : IEnumerator
{
    #region Constructor

    public SelectedObjectEnumerator(EvnoTec.ZaldeLix.EditorInput.SelectionSet selSet)
    {
        m_col = selSet;
        m_i = -1;
    }

    #endregion

    #region Public member functions

    [return: MarshalAs(UnmanagedType.U1)]
    public virtual bool MoveNext()
    {
        m_i = m_i + 1;
        // Count is read on each call; with two items, calls return true, true, then false.
        return m_i < m_col.Count;
    }

    public virtual void Reset()
    {
        m_i = -1;
    }

    #endregion

    #region Public properties

    public virtual Object Current
    {
        get
        {
            int i = m_i;
            // Throws InvalidOperationException before the first MoveNext and after the last, when
            // the index is -1 or at least Count.
            if (i >= 0 && i < m_col.Count)
            {
                return m_col[i];
            }
            throw new InvalidOperationException();
        }
    }

    #endregion

    #region Private member variables

    private EvnoTec.ZaldeLix.EditorInput.SelectionSet m_col;
    private int m_i;

    #endregion
}
