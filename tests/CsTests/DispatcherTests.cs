/*
 * Checks that Dispatcher.invoke runs queued actions on the thread that pumps WinForms messages,
 * passes arguments through, holds actions while dispatching is stopped, and runs every action
 * queued from several threads at once. Each test pumps once, calls InitDispatcher, then queues
 * actions and waits with PumpUntil. PumpUntil is shared: SimpleSockTests imports it with using
 * static.
 */
using System;
using System.Linq;
using System.Threading;
using System.Windows.Forms;
using org.talbetec.dispatching;
using Xunit;

/// <summary>
/// xUnit runs test classes of one collection one at a time, so this class never overlaps
/// SimpleSockTests, which also initialises the dispatcher.
/// </summary>
[Collection("Dispatcher")]
public class DispatcherTests
{
    // The dispatcher runs its queue on a WinForms timer, so the test thread pumps messages. Mono attaches a timer
    // only to a thread that already has a message queue, so each test pumps once before it starts the dispatcher.
    internal static bool PumpUntil(Func<bool> done, int milliseconds = 5000)
    {
        // Timing uses wall-clock time, so a fixed budget is the same however slowly the pumped
        // work runs.
        var deadline = DateTime.Now.AddMilliseconds(milliseconds);
        while (!done() && DateTime.Now < deadline) { Application.DoEvents(); Thread.Sleep(5); }
        // done() is checked once more after the loop, so a condition that turns true at the
        // deadline still counts. A timeout returns false instead of throwing, which lets a caller
        // assert either way.
        return done();
    }

    [Fact]
    public void QueuedActionRunsOnTheUiThreadWithItsArgumentsAndIsHeldWhileStopped()
    {
        Application.DoEvents();
        Dispatcher.InitDispatcher();
        int ranOn = 0;
        // The action is queued from another thread, so the id it records shows which thread really
        // ran it.
        new Thread(() => Dispatcher.invoke(() => ranOn = Thread.CurrentThread.ManagedThreadId)).Start();
        Assert.True(PumpUntil(() => ranOn != 0));
        Assert.Equal(Thread.CurrentThread.ManagedThreadId, ranOn);
        string got = null;
        Dispatcher.invoke(new Action<string>(text => got = text), new object[] { "argument" });
        Assert.True(PumpUntil(() => got != null));
        Assert.Equal("argument", got);

        Dispatcher.StopDispatching();
        bool held = false;
        // The throwing action is queued before the flag-setting one. held turning true after the
        // restart shows that later actions still run.
        Dispatcher.invoke(() => { throw new InvalidOperationException("fails"); });
        Dispatcher.invoke(() => held = true);
        // Nothing running for 300 ms while stopped is taken as held.
        Assert.False(PumpUntil(() => held, 300));
        Dispatcher.StartDispatcher();
        Assert.True(PumpUntil(() => held));
    }

    [Fact]
    public void ActionsInvokedFromSeveralThreadsAtOnceAllRun()
    {
        Application.DoEvents();
        Dispatcher.InitDispatcher();
        int ran = 0;
        var workers = System.Threading.Tasks.Task.WhenAll(Enumerable.Range(0, 4).Select(t => System.Threading.Tasks.Task.Run(() =>
        {
            // ran++ is not atomic. The total is exact only because every action runs on the one
            // pumping thread: 4 × 20000 = 80000.
            for (int i = 0; i < 20000; i++) Dispatcher.invoke(() => ran++);
        })));
        // The result is ignored; the assertion below reports the actual count on failure.
        PumpUntil(() => workers.IsCompleted && ran == 80000, 10000);
        workers.Wait();
        Assert.Equal(80000, ran);
    }
}
