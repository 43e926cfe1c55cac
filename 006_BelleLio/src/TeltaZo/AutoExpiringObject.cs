/*
 * Expires objects that go unused. Every instance joins a shared static list, and one background
 * task started by the first constructor inspects one instance in turn about every 10 ms. When an
 * instance's last KeepAlive is older than its lifetime and canExpire is true, the task runs the
 * end action, then OnEnd, then Dispose. The generic subclass wraps an item and refreshes the timer
 * whenever o is read or written. When it ends, it disposes the item if that item is IDisposable.
 */
using System;
using System.Collections.Generic;
using System.Threading;
using System.Threading.Tasks;
using System.Linq;

namespace TeltaZo
{
	public class AutoExpiringObject : IDisposable
	{
		private CancellationToken cancelToken;
		public AutoExpiringObject (TimeSpan duration, Action onEnd = null)
		{
			cancelToken = CancellationToken.None;
			lifetime = duration;
			endAction = onEnd;
			lastAccess = DateTime.Now;
			disposed = false;
			expiring = false;
			Add();
			StartMonitor();
		}

		public AutoExpiringObject(TimeSpan duration, CancellationToken cancellationToken, Action onEnd = null) : this(duration, onEnd)
		{
			cancelToken = cancellationToken;
			// The token goes into a static list shared by all instances. Once any listed token is
			// cancelled, the monitor loop exits for every instance. No later constructor restarts
			// it, because monitorStarted stays true.
			if (!cancelTokens.Contains(cancellationToken)) using (new Lock(instances)) cancelTokens.Add(cancellationToken);
		}

		protected virtual bool canExpire { get { return true; } }

		public bool expired { get { return disposed; } }

		protected void Add()
		{
			using (new Lock(instances)) {
				disposed = false;
				expiring = false;
				if (!instances.Contains(this)) instances.Add(this);
			}
		}

		protected object oLock = new object(); protected bool disposed;

		public virtual void Dispose()
		{
			if (disposed) return;

			using (new Lock(oLock)) {
				disposed = true;
				expiring = true;
			}

			using (new Lock(instances)) if (instances.Contains(this)) instances.Remove(this);
		}

		private static bool monitorStarted = false; private static List<AutoExpiringObject> instances = new List<AutoExpiringObject>(); private static List<CancellationToken> cancelTokens = new List<CancellationToken>();

		private static void StartMonitor ()
		{
			// The flag is tested again under the lock, so two constructors racing here start only
			// one task.
			if (monitorStarted) return;
			using (new Lock(instances)) {
				if (monitorStarted) return;
				monitorStarted = true;
			}
			Task _Task = Task.Run(() => {
				bool _cancel = false;
				while (!_cancel) {
					Thread.Sleep(10);
					try {
						if (instances.Count == 0) continue;
						foreach (CancellationToken _ct in cancelTokens) if (_ct.IsCancellationRequested) {
								_cancel = true;
								break;
							}
						if (_cancel) continue;
						AutoExpiringObject _o = null;
						using (new Lock(instances)) {
							// nextIndex wraps modulo the current count because Dispose can shrink
							// the list between ticks. With 3 instances, each one is checked about
							// once every 30 ms.
							_o = instances[nextIndex % instances.Count];
							nextIndex = (nextIndex + 1) % instances.Count;
						}
						if (_o != null) {
							using (new Lock(_o.oLock)) {
								if (DateTime.Now - _o.lastAccess > _o.lifetime) if (_o.canExpire) _o.expiring = true;
							}
							// The callbacks and Dispose run outside oLock. Dispose sets disposed,
							// so the same instance is not ended a second time.
							if (_o.expiring && (!_o.disposed)) {
								_o.endAction?.Invoke();
								_o.OnEnd();
								_o.Dispose();
							}
						}
					} catch {
					}
				}
			});
		}

		private static int nextIndex = 0;

		public virtual void OnEnd() { }

		private TimeSpan lifetime; private DateTime lastAccess; private bool expiring; private Action endAction;

		public virtual void KeepAlive () { using (new Lock(oLock)) lastAccess = DateTime.Now; }
	}

	public class AutoExpiringObject<T> : AutoExpiringObject
	{
		public AutoExpiringObject (T o, TimeSpan duration, Action onEnd = null) : base(duration, onEnd)
		{
			item = o;
		}

		public AutoExpiringObject(T o, TimeSpan duration, CancellationToken cancellationToken, Action onEnd = null) : base(duration, cancellationToken, onEnd)
		{
			item = o;
		}

		private T item;

		/// <summary>
		/// Reading returns default without refreshing the timer once the wrapper is disposed or
		/// while the item equals default. Writing stores the value and calls Add, which clears
		/// disposed and puts the instance back in the list, so assigning revives an expired
		/// wrapper.
		/// </summary>
		public T o { get { using (new Lock(oLock)) { if (!disposed && !object.Equals(item, default(T))) { KeepAlive(); return item; } } return default(T); } set { using (new Lock(oLock)) { item = value; KeepAlive(); } Add(); KeepAlive(); } }

		public override void OnEnd()
		{
			using (new Lock(oLock)) {
				base.OnEnd();
				if (item is IDisposable value) value.Dispose();
				item = default(T);
			}
		}
	}
}
