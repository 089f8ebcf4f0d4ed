using EvnoTec.ZaldeLix.ApplicationServices;

/// <summary>
/// Class to contain data for ExecuteInApplicationContextCallback 
/// </summary>
class MyCallbackData
{
    /// <summary>
    /// Pairs the callback with its user object so both travel as one argument. Neither is checked
    /// for null.
    /// </summary>
    public MyCallbackData(ExecuteInApplicationContextCallback callback, object data)
    {
        m_callback = callback;
        m_userData = data;
    }
    public ExecuteInApplicationContextCallback m_callback;
    public object m_userData;
}
