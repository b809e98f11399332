// Stand-in for the Access host's connection points (Access itself, the COM server behind
// 003_Access, is not on this machine): a group level that is a connection point container,
// hands out the connection point for _GroupLevelEvents, keeps the advised sinks and raises
// the events they receive.
using System;
using System.Collections.Generic;
using System.Runtime.InteropServices;
using Access;

namespace AccessHost
{
   public class GroupLevelHost : UCOMIConnectionPointContainer
   {
      private readonly EventPoint point = new EventPoint();

      public void FindConnectionPoint(ref Guid riid, out UCOMIConnectionPoint ppCP)
      {
         if (riid != typeof(_GroupLevelEvents).GUID)
            throw new COMException("No connection point for " + riid, unchecked((int)0x80040200));
         // A host hands its connection point out as a COM object, which the event provider lets
         // go of with ReleaseComObject: wrap it through the runtime's own COM wrappers.
         IntPtr unknown = Marshal.GetComInterfaceForObject(point, typeof(UCOMIConnectionPoint));
         ppCP = (UCOMIConnectionPoint)Marshal.GetTypedObjectForIUnknown(unknown, Type.GetType("System.__ComObject"));
         Marshal.Release(unknown);
      }

      public void EnumConnectionPoints(out UCOMIEnumConnectionPoints ppEnum) { throw new NotSupportedException(); }

      /// <summary>Calls Format on every advised sink; returns a Cancel a sink set, else 0.</summary>
      public short RaiseFormat(short formatCount)
      {
         short cancel = 0;
         foreach (_GroupLevelEvents sink in point.Sinks())
         {
            short sinkCancel;
            sink.Format(out sinkCancel, ref formatCount);
            if (sinkCancel != 0) cancel = sinkCancel;
         }
         return cancel;
      }

      /// <summary>Calls Print on every advised sink; returns a Cancel a sink set, else 0.</summary>
      public short RaisePrint(short printCount)
      {
         short cancel = 0;
         foreach (_GroupLevelEvents sink in point.Sinks())
         {
            short sinkCancel;
            sink.Print(out sinkCancel, ref printCount);
            if (sinkCancel != 0) cancel = sinkCancel;
         }
         return cancel;
      }

      public void RaiseRetreat()
      {
         foreach (_GroupLevelEvents sink in point.Sinks()) sink.Retreat();
      }
   }

   internal class EventPoint : UCOMIConnectionPoint
   {
      private readonly Dictionary<int, _GroupLevelEvents> sinks = new Dictionary<int, _GroupLevelEvents>();
      private int lastCookie;

      public void Advise(object pUnkSink, out int pdwCookie)
      {
         pdwCookie = ++lastCookie;
         sinks.Add(pdwCookie, (_GroupLevelEvents)pUnkSink);
      }

      public void Unadvise(int dwCookie)
      {
         if (!sinks.Remove(dwCookie))
            throw new COMException("No sink with cookie " + dwCookie, unchecked((int)0x80040200));
      }

      internal List<_GroupLevelEvents> Sinks() { return new List<_GroupLevelEvents>(sinks.Values); }

      public void GetConnectionInterface(out Guid pIID) { throw new NotSupportedException(); }
      public void GetConnectionPointContainer(out UCOMIConnectionPointContainer ppCPC) { throw new NotSupportedException(); }
      public void EnumConnections(out UCOMIEnumConnections ppEnum) { throw new NotSupportedException(); }
   }
}
