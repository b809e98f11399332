/*
 * Text box Exit handler signature; the handler must assign Cancel before returning.
 */
using System.Runtime.InteropServices;

namespace Access
{
   [ComVisible(false)]
   public delegate void _TextBoxEvents_ExitEventHandler(out short Cancel);
}
