/*
 * Tab-control MouseDown handler signature; button, shift and coordinates are passed by reference
 * in both directions.
 */
using System.Runtime.InteropServices;

namespace Access
{
   [ComVisible(false)]
   public delegate void _TabControlEvents_MouseDownEventHandler([In][Out] ref short Button, [In][Out] ref short Shift, [In][Out] ref float X, [In][Out] ref float Y);
}
