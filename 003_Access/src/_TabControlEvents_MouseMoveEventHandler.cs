/*
 * Tab-control MouseMove handler signature; any changes made to the by-reference arguments flow
 * back to the caller.
 */
using System.Runtime.InteropServices;

namespace Access
{
   [ComVisible(false)]
   public delegate void _TabControlEvents_MouseMoveEventHandler([In] [Out] ref short Button, [In] [Out] ref short Shift, [In] [Out] ref float X, [In] [Out] ref float Y);
}
