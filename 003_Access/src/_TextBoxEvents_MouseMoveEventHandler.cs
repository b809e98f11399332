/*
 * Text box MouseMove handler signature; changes made to the by-reference arguments return to the
 * caller.
 */
using System.Runtime.InteropServices;

namespace Access
{
   [ComVisible(false)]
   public delegate void _TextBoxEvents_MouseMoveEventHandler([In] [Out] ref short Button, [In] [Out] ref short Shift, [In] [Out] ref float X, [In] [Out] ref float Y);
}
