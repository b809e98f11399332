/*
 * Text box KeyUp handler signature; KeyCode and Shift pass by reference in both directions.
 */
using System.Runtime.InteropServices;

namespace Access
{
   [ComVisible(false)]
   public delegate void _TextBoxEvents_KeyUpEventHandler([In][Out] ref short KeyCode, [In][Out] ref short Shift);
}
