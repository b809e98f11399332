/*
 * Drives the host's group level events through a new event provider for each test and records
 * every handler call in received. The tests check which handlers still run after adds and removes,
 * including removing handlers never added and handlers added twice.
 */
using System;
using System.Collections.Generic;
using Access;
using AccessHost;
using Xunit;

public class GroupLevelEventsTests : IDisposable
{
   private readonly GroupLevelHost host = new GroupLevelHost();
   private readonly List<string> received = new List<string>();
   private readonly _GroupLevelEvents_Event events;

   public GroupLevelEventsTests()
   {
      events = new _GroupLevelEvents_EventProvider(host);
   }

   // Unadvises what a test left joined while the host's connection point is still alive.
   public void Dispose()
   {
      ((IDisposable)events).Dispose();
   }

   private void OnFormat(out short Cancel, ref short FormatCount) { received.Add("Format " + FormatCount); Cancel = 0; }
   /// <summary>
   /// OnPrint sets Cancel to 1, so RaisePrint(2) returns 1 in the first test, while OnFormat's 0
   /// gives RaiseFormat(1) a result of 0.
   /// </summary>
   private void OnPrint(out short Cancel, ref short PrintCount) { received.Add("Print " + PrintCount); Cancel = 1; }
   private void OnRetreat() { received.Add("Retreat"); }

   [Fact]
   public void HandlersReceiveTheHostsEventsUntilRemoved()
   {
      events.Format += OnFormat;
      events.Print += OnPrint;
      events.Retreat += OnRetreat;

      Assert.Equal(0, host.RaiseFormat(1));
      Assert.Equal(1, host.RaisePrint(2));
      host.RaiseRetreat();

      events.Format -= OnFormat;
      events.Print -= OnPrint;
      events.Retreat -= OnRetreat;
      host.RaiseFormat(3);
      host.RaisePrint(4);
      host.RaiseRetreat();

      // Only the three raises before the removals are recorded.
      Assert.Equal(new[] { "Format 1", "Print 2", "Retreat" }, received);
   }

   [Fact]
   public void RemovingAnUnknownHandlerLeavesTheOthersJoined()
   {
      events.Retreat += OnRetreat;
      // This lambda is a new delegate that was never added, and Format was never joined, so
      // neither removal touches OnRetreat.
      events.Retreat -= () => received.Add("never added");
      events.Format -= OnFormat;

      host.RaiseRetreat();

      Assert.Equal(new[] { "Retreat" }, received);
   }

   [Fact]
   public void RemovingBeforeAnyAddAndAfterTheLastRemovalDoesNothing()
   {
      events.Format -= OnFormat;
      events.Retreat += OnRetreat;
      events.Retreat -= OnRetreat;
      events.Print -= OnPrint;
      // A second removal after the only add has been removed finds nothing, so the raise records
      // nothing.
      events.Retreat -= OnRetreat;

      host.RaiseRetreat();

      Assert.Empty(received);
   }

   [Fact]
   public void AHandlerAddedTwiceIsRemovedOnePerRemoval()
   {
      events.Retreat += OnRetreat;
      events.Retreat += OnRetreat;
      // One removal takes out one of the two adds, so Retreat is recorded exactly once.
      events.Retreat -= OnRetreat;

      host.RaiseRetreat();

      Assert.Equal(new[] { "Retreat" }, received);
   }

   [Fact]
   public void AHandlerCanBeAddedAgainAfterTheLastRemoval()
   {
      events.Retreat += OnRetreat;
      events.Retreat -= OnRetreat;
      events.Format += OnFormat;

      host.RaiseRetreat();
      host.RaiseFormat(5);

      Assert.Equal(new[] { "Format 5" }, received);
   }
}
