/*
 * Text box KeyDown handler signature; KeyCode and Shift pass by reference in both directions.
 */
using System.Runtime.InteropServices;

namespace Access
{
   [ComVisible(false)]
   public delegate void _TextBoxEvents_KeyDownEventHandler([In][Out] ref short KeyCode, [In][Out] ref short Shift);
}
