using System;
using System.Runtime.InteropServices;

namespace Access
{
   internal sealed partial class _GroupLevelEvents_EventProvider
   {
      ~_GroupLevelEvents_EventProvider()
      {
         try { Release(); } catch (Exception) { }
      }

      /// <summary>
      /// Unadvises every sink still joined and lets go of the connection point.
      /// </summary>
      private void Release()
      {
         if (m_ConnectionPoint == null) return;
         foreach (_GroupLevelEvents_SinkHelper sink in m_aEventSinkHelpers)
            m_ConnectionPoint.Unadvise(sink.m_dwCookie);
         Marshal.ReleaseComObject(m_ConnectionPoint);
         m_ConnectionPoint = null;
         m_aEventSinkHelpers = null;
      }
   }
}
