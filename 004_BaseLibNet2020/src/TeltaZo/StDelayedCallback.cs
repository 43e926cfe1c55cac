using System;

using System.Threading;
using System.Runtime.InteropServices;

namespace TeltaZo
{
     /// <summary>
    /// Interface for handler of delayed callback
    /// </summary>
    public interface IDelayedCallbackHandler
    {
        /// <summary>
        /// Event handler to call it with delay
        /// </summary>
        void Start();

        /// <summary>
        /// Event handler to call it when the waiting is over
        /// </summary>
        void Finish();
    }

    /// <summary>
    /// Provides additional thread for calling of user event handler after specified delay
    /// </summary>
    public class StDelayedCallback : IDisposable {
        private bool ended;
        private IDelayedCallbackHandler Handler;
        private System.Threading.Thread Thread;
        private bool started;
        private TimeSpan DelayHolder;
        private bool enabledHolder;
        private System.Threading.ManualResetEvent ResetEvent;

        /// <summary>
        /// Delay type
        /// </summary>
        public TimeSpan Delay {
            get {
                return DelayHolder;
            }
            set {
                DelayHolder = value;
            }
        }

        /// <summary>
        /// Allows to denable or enable the callback
        /// </summary>
        public bool Enabled {
            get {
                return enabledHolder;
            }
            set {
                enabledHolder = value;
            }
        }

        /// <summary>
        /// Internal constructor to inherite
        /// </summary>
        protected StDelayedCallback() {
            // This constructor starts no thread; a subclass must call Init.
            ResetEvent = new System.Threading.ManualResetEvent(false);
            enabledHolder = false;
        }

        /// <summary>
        /// Creates the callback
        /// </summary>
        /// <param name="callbackHandler">Reference to callback realisation</param>
        /// <param name="delay">Delay token</param>
        /// <param name="enabled">Initial callback enabling state</param>
        public StDelayedCallback(IDelayedCallbackHandler callbackHandler, TimeSpan delay, bool enabled) {
            ResetEvent = new System.Threading.ManualResetEvent(false);
            enabledHolder = false;
            Init(callbackHandler, delay, enabled);
        }

        /// <summary>
        /// Intitialization method to inherite
        /// </summary>
        /// <param name="callbackHandler">Reference to callback realisation</param>
        /// <param name="delay">Delay token</param>
        /// <param name="enabled">Initial callback enabling state</param>
        protected void Init(IDelayedCallbackHandler callbackHandler, TimeSpan delay, bool enabled) {
            Handler = callbackHandler;
            DelayHolder = delay;
            enabledHolder = enabled;
            Thread thread =
                new Thread(Run);
            thread.Name =
                GetType().Name + "THREAD_NAME_SUFFIX";
            // As a background thread it does not keep the process alive.
            thread.IsBackground =
                true;
            Thread = thread;
            Thread.Start();
        }

        /// <summary>
        /// Main function of thread
        /// </summary>
        private void Run() {
            // Each cycle waits Delay for a reset. If none comes and the callback is enabled, Start
            // runs, and the thread then waits for the next reset before calling Finish. Every
            // Finish thus follows its own Start on this thread.
            do {
                started =
                    false;
                WaitAndStart();
                if (started) {
                    WaitAndFinish();
                }
            }
            while (!ended);
        }

        private void WaitAndStart() {
            bool signaled = ResetEvent.WaitOne(DelayHolder, false);
            // The event is manual-reset, so it is cleared after each wait or the next wait would
            // return at once.
            ResetEvent.Reset();
            if (!signaled) {
                // Enabled is checked only when the delay runs out; turning it off does not end a
                // Start already made.
                if (enabledHolder) {
                    try {
                        Handler.Start();
                    }
                    finally {
                        started =
                            true;
                    }
                }
            }
        }

        private void WaitAndFinish() {
            ResetEvent.WaitOne();
            ResetEvent.Reset();
            Handler.Finish();
        }

        /// <summary>
        /// Resets internal .Reset-instruction managing periodic thread's sleeping
        /// </summary>
        public void Reset() {
            ResetEvent.Set();
        }

        /// <summary>
        /// Completely destroys the callback thread
        /// </summary>
        public void Dispose() {
            if (ended) {
                return;
            }
            // ended is set before the signal, so the loop sees it once the current wait returns.
            // If a Start is pending, its Finish still runs before the thread ends.
            ended = true;
            ResetEvent.Set();
        }
    }

    /// <summary>
    /// Provides additional thread for calling the external interface functions which requires attaching of threads
    /// </summary>
    public class StThreadAttachedDelayedCallback : StDelayedCallback, IDelayedCallbackHandler
    {
        [DllImport("USER32.DLL")]
        static extern uint AttachThreadInput(uint idAttach, uint idAttachTo, bool fAttach);

        [DllImport("KERNEL32.DLL")]
        private static extern uint GetCurrentThreadId();

        private uint ownerThreadId;
        private uint callbackThreadId;

        /// <summary>
        /// Creates the callback
        /// </summary>
        /// <param name="delay">Delay token</param>
        /// <param name="enabled">Initial callback enabling state</param>
        public StThreadAttachedDelayedCallback(TimeSpan delay, bool enabled) {
            // The constructing thread becomes the owner that the callback thread's input is
            // attached to.
            ownerThreadId =
                GetCurrentThreadId();
            Init(this, delay, enabled);
        }

        /// <summary>
        /// Creates the callback
        /// </summary>
        /// <param name="delay">Delay token</param>
        public StThreadAttachedDelayedCallback(TimeSpan delay)
            : this(delay, true) {
        }

        /// <summary>
        /// Event handler to call it with delay
        /// </summary>
        public virtual void Start() {
            // Start runs on the callback thread, so its id is taken here and kept for Finish to
            // detach the same pair.
            callbackThreadId = GetCurrentThreadId();
            AttachThreadInput(callbackThreadId, ownerThreadId, true);
        }

        /// <summary>
        /// Event handler to call it with delay
        /// </summary>
        public virtual void Finish() {
            AttachThreadInput(callbackThreadId, ownerThreadId, false);
        }
    }
}
