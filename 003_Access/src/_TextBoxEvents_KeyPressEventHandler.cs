/*
 * Text box KeyPress handler signature; a change to KeyAscii is passed back to the caller.
 */
using System.Runtime.InteropServices;

namespace Access
{
   [ComVisible(false)]
   public delegate void _TextBoxEvents_KeyPressEventHandler([In][Out] ref short KeyAscii);
}
