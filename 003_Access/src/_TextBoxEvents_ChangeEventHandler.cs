/*
 * Handler signature for a text box's Change event; it takes no arguments.
 */
using System.Runtime.InteropServices;

namespace Access
{
   [ComVisible(false)]
   public delegate void _TextBoxEvents_ChangeEventHandler();
}
