using System.Runtime.InteropServices;

namespace Access
{
   /// <summary>
   /// Cancel is out, so every handler must set it before returning.
   /// </summary>
   [ComVisible(false)]
   [TypeLibType(16)]
   public delegate void _TextBoxEvents_DblClickEventHandler(out short Cancel);
}
