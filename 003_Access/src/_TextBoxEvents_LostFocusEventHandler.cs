/*
 * Handler signature for a text box's LostFocus event; it takes no arguments.
 */
using System.Runtime.InteropServices;

namespace Access
{
   [ComVisible(false)]
   public delegate void _TextBoxEvents_LostFocusEventHandler();
}
