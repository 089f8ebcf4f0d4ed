/*
 * Hands a drag prompt string to event handlers; the string is stored as given, including null, and
 * Prompt returns it unchanged.
 */
namespace EvnoTec.ZaldeLix.EditorInput
{
  using System;

  /// <summary>
  /// Summary description for DraggingEventArgs.
  /// </summary>
  public sealed class DraggingEventArgs : EventArgs
  {
    private string m_prompt;

    public DraggingEventArgs(string prompt)
    {
      this.m_prompt = prompt;
    }

    public string Prompt
    {
      get
      {
        return this.m_prompt;
      }
    }
  }
}
