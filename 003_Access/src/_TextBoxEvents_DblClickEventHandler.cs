/*
 * Text box DblClick handler signature; the handler must assign the out Cancel.
 */
using System.Runtime.InteropServices;

namespace Access
{
   [ComVisible(false)]
   public delegate void _TextBoxEvents_DblClickEventHandler(out short Cancel);
}
