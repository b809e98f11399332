/*
 * Joins handlers to a group level's Format, Print and Retreat events through the event provider
 * built on the host. It then has the host raise each event and prints the Cancel it reads back,
 * and finally removes the handlers and raises all three again.
 */
using System;
using Access;
using AccessHost;

// A caller's part: joins a group level's events through the library's event provider, lets the
// stand-in host raise them, and leaves again.
static class Program
{
   static void OnFormat(out short Cancel, ref short FormatCount)
   {
      Console.WriteLine("Format handler received FormatCount = " + FormatCount);
      Cancel = 0;
   }

   static void OnPrint(out short Cancel, ref short PrintCount)
   {
      Console.WriteLine("Print handler received PrintCount = " + PrintCount + ", sets Cancel = 1");
      // The 1 set here goes back to the host through the out parameter, so RaisePrint(2) below
      // prints 1, while OnFormat's 0 makes RaiseFormat(1) print 0.
      Cancel = 1;
   }

   static void OnRetreat()
   {
      Console.WriteLine("Retreat handler ran");
   }

   static void Main()
   {
      var host = new GroupLevelHost();
      _GroupLevelEvents_Event events = new _GroupLevelEvents_EventProvider(host);
      events.Format += OnFormat;
      events.Print += OnPrint;
      events.Retreat += OnRetreat;

      Console.WriteLine("host raises Format(1): Cancel read back = " + host.RaiseFormat(1));
      Console.WriteLine("host raises Print(2): Cancel read back = " + host.RaisePrint(2));
      host.RaiseRetreat();
      Console.WriteLine("host raised Retreat");

      events.Format -= OnFormat;
      events.Print -= OnPrint;
      events.Retreat -= OnRetreat;
      host.RaiseFormat(3);
      host.RaisePrint(4);
      host.RaiseRetreat();
      Console.WriteLine("handlers removed: the host raised Format, Print and Retreat again and no handler ran");
   }
}
