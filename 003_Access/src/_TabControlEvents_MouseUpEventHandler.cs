/*
 * Tab-control MouseUp handler signature; the button, shift and position arguments pass in and back
 * out.
 */
using System.Runtime.InteropServices;

namespace Access
{
   [ComVisible(false)]
   public delegate void _TabControlEvents_MouseUpEventHandler([In] [Out] ref short Button, [In] [Out] ref short Shift, [In] [Out] ref float X, [In] [Out] ref float Y);
}
