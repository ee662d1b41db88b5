// Stands for the Android main looper as Xamarin.Forms' Android platform uses it: a queue of work for
// the main thread (posts, timer ticks, await continuations), run on that thread by the host.
using System;
using System.Collections.Concurrent;
using System.Threading;

namespace Xamarin.Forms.Platform.Android
{
    public static class MainLooper
    {
        static readonly ConcurrentQueue<Action> _queue = new ConcurrentQueue<Action>();
        static Thread _thread;

        public static bool IsMainThread => Thread.CurrentThread == _thread;

        /// <summary>
        /// Makes the calling thread the main thread; awaits on it continue through the queue, as
        /// on Android.
        /// </summary>
        internal static void Prepare()
        {
            _thread = Thread.CurrentThread;
            SynchronizationContext.SetSynchronizationContext(new LooperSynchronizationContext());
        }

        internal static void Post(Action action)
        {
            _queue.Enqueue(action);
        }

        /// <summary>
        /// Runs, on the main thread, the work queued so far and what that work queues in turn.
        /// Returns whether anything ran.
        /// </summary>
        public static bool RunPending()
        {
            if (!IsMainThread)
            {
                throw new InvalidOperationException("RunPending must be called on the thread that called Forms.Init.");
            }
            var ran = false;
            while (_queue.TryDequeue(out var action))
            {
                action();
                ran = true;
            }
            return ran;
        }

        sealed class LooperSynchronizationContext : SynchronizationContext
        {
            public override void Post(SendOrPostCallback d, object state)
            {
                MainLooper.Post(() => d(state));
            }

            public override void Send(SendOrPostCallback d, object state)
            {
                if (IsMainThread)
                {
                    d(state);
                    return;
                }
                using (var done = new ManualResetEventSlim())
                {
                    MainLooper.Post(() => { try { d(state); } finally { done.Set(); } });
                    done.Wait();
                }
            }

            public override SynchronizationContext CreateCopy()
            {
                return this;
            }
        }
    }
}
