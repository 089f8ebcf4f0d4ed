/*
 * Declares a delegate type, taking a sender and PublishUIEventArgs, for publish options dialog
 * events.
 */
namespace EvnoTec.ZaldeLix.Publishing
{
    using System.Runtime.CompilerServices;

    public delegate void InitPublishOptionsDialogEventHandler(object sender, PublishUIEventArgs e);
}
