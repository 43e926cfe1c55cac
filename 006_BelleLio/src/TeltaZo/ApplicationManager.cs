/*
 * Forwards Wait and Show to a replaceable ApplicationBase. The default ApplicationBase shows
 * nothing, and its Wait returns a waiter whose Dispose does nothing.
 */
using System;

namespace TeltaZo
{
	public static class ApplicationManager
	{
		public class ApplicationBase
		{
			public virtual IDisposable Wait() { return new NullWaiter(); }
			public virtual void Show(string message) { }
		}

		private static ApplicationBase application = new ApplicationBase();

		/// <summary>
		/// A null argument is ignored, so the current handler stays in place.
		/// </summary>
		public static void SetApplicationBase(ApplicationBase _application) { if (_application != null) application = _application; }

		public static IDisposable Wait() { return application.Wait(); }
		public static void Show(string message) { application.Show(message); }

		private class NullWaiter : IDisposable
		{
			public void Dispose() { }
		}
	}
}
