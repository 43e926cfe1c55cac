/*
 * Wraps a ClientWebSocket as a callback-driven text client. Create or the header constructor
 * builds the socket, and OnConnect, OnMessage and OnDisconnect store handlers. Connect opens the
 * socket, fires the connect handler and starts a background receive loop. That loop assembles each
 * text message from 1024-byte parts and hands it to the message handler on a thread-pool task.
 * When the loop ends for any reason other than Dispose, it swaps in a new socket and connects
 * again. Sends share one lock and are split into 1024-byte frames.
 */
using System;
using System.Collections.Generic;
using System.Net.WebSockets;
using System.Text;
using System.Threading;
using System.Threading.Tasks;

namespace TeltaZo
{
	public class WebSocketWrapper : IDisposable
	{
		/// <summary>
		/// Serializes SendMessage and SendBytes so frames of two messages are not interleaved on
		/// the socket.
		/// </summary>
		private object sendLock = new object ();

		private readonly CancellationTokenSource cancellationTokenSource = new CancellationTokenSource ();

		private ClientWebSocket ws;

		private readonly Uri uri;

		private readonly Dictionary<string, string> requestHeaders;

		private readonly CancellationToken cancellationToken;

		/// <summary>
		/// Set by Dispose so the receive loop stops reconnecting and SendMessageAsync skips a chunk
		/// that failed every retry instead of throwing.
		/// </summary>
		private bool disposing;

		private Action<WebSocketWrapper> onConnected;

		private Action<WebSocketWrapper, string> onMessage;

		private Action<WebSocketWrapper> onDisconnected;

		private static int sharedCounter;

		private bool waitingForReceive;

		private string receivedMessage;

		private static int sharedOffset;

		private static int sharedLength;

		/// <summary>
		/// Reports Closed when there is no socket, as after Dispose.
		/// </summary>
		public WebSocketState state
		{
			get
			{
				if (ws != null)
				{
					return ws.State;
				}
				return WebSocketState.Closed;
			}
		}

		/// <summary>
		/// Leaves requestHeaders null, which Reconnect checks before copying headers.
		/// </summary>
		protected WebSocketWrapper (string uri)
		{
			ws = new ClientWebSocket ();
			ws.Options.KeepAliveInterval = TimeSpan.FromSeconds (20);
			this.uri = new Uri (uri);
			cancellationToken = cancellationTokenSource.Token;
		}

		public WebSocketWrapper (string uri, Dictionary<string, string> headers)
			: this (uri)
		{
			Dictionary<string, string>.Enumerator enumerator = headers.GetEnumerator ();
			try
			{
				while (enumerator.MoveNext ())
				{
					KeyValuePair<string, string> current = enumerator.Current;
					ws.Options.SetRequestHeader (current.Key, current.Value);
				}
			}
			finally
			{
				enumerator.Dispose ();
			}
			// Kept so Reconnect can put the same headers on each replacement socket.
			requestHeaders = headers;
		}

		public static WebSocketWrapper Create (string uri)
		{
			return new WebSocketWrapper (uri);
		}

		/// <summary>
		/// Set handlers before calling this, because the connect handler is read here. It runs on a
		/// separate task and may finish after Connect returns.
		/// </summary>
		public WebSocketWrapper Connect ()
		{
			ConnectSocket ();
			CallOnConnected ();
			StartListen ();
			return this;
		}

		private void ConnectSocket ()
		{
			// Wait blocks the caller and wraps a failed connect in an AggregateException. The poll
			// after it gives the state up to 10 seconds, checked every 100 ms, to become Open.
			ws.ConnectAsync (uri, cancellationToken).Wait ();
			DateTime started = DateTime.Now;
			while ((DateTime.Now - started).TotalSeconds < 10 && ws.State != WebSocketState.Open)
			{
				Thread.Sleep (100);
			}
			if (ws.State != WebSocketState.Open)
			{
				throw new InvalidOperationException ("Unable to connect to the server.");
			}
		}

		public void Dispose ()
		{
			// Set before ws is cleared so a receive loop waking afterwards sees it and does not
			// reconnect.
			disposing = true;
			ClientWebSocket clientWebSocket = ws;
			ws = null;
			if (clientWebSocket != null)
			{
				// The close is started but not awaited. A 500 ms pause gives it time when the
				// socket is not yet Closed or Aborted, and then the socket is disposed.
				Task task = clientWebSocket.CloseAsync (WebSocketCloseStatus.NormalClosure, "Closing", cancellationToken);
				if (clientWebSocket != null)
				{
					if (clientWebSocket.State != WebSocketState.Closed && clientWebSocket.State != WebSocketState.Aborted)
					{
						Thread.Sleep (500);
					}
				}
				clientWebSocket.Dispose ();
			}
		}

		/// <summary>
		/// Each handler setter returns the wrapper so calls chain, e.g.
		/// Create(uri).OnMessage(h).Connect().
		/// </summary>
		public WebSocketWrapper OnConnect (Action<WebSocketWrapper> onConnect)
		{
			onConnected = onConnect;
			return this;
		}

		public WebSocketWrapper OnDisconnect (Action<WebSocketWrapper> onDisconnect)
		{
			onDisconnected = onDisconnect;
			return this;
		}

		public WebSocketWrapper OnMessage (Action<WebSocketWrapper, string> onMessage)
		{
			this.onMessage = onMessage;
			return this;
		}

		public void SendMessage (string message)
		{
			if (ws == null || ws.State != WebSocketState.Open)
			{
				throw new InvalidOperationException ("Connection is not open.");
			}
			object obj = sendLock;
			bool lockTaken = false;
			try
			{
				Monitor.Enter (obj, ref lockTaken);
				SendMessageAsync (message);
			}
			finally
			{
				if (lockTaken)
				{
					Monitor.Exit (obj);
				}
			}
		}

		/// <summary>
		/// Runs synchronously, so exceptions thrown here reach SendMessage, and the lock is
		/// held until every frame is sent.
		/// </summary>
		private void SendMessageAsync (string message)
		{
			if (ws == null || ws.State != WebSocketState.Open)
			{
				throw new InvalidOperationException ("Connection is not open.");
			}
			// A 2500-byte message goes as frames of 1024, 1024 and 452, with only the last marked
			// endOfMessage. An empty string sends nothing.
			byte[] array = Encoding.UTF8.GetBytes (message);
			int offset = 0;
			while (array.Length > offset)
			{
				int count = Math.Min (array.Length - offset, 1024);
				bool endOfMessage = offset + count == array.Length;
				bool sent = false;
				int attempt = 0;
				while (attempt < 3 && !sent)
				{
					if (ws.State == WebSocketState.Aborted)
					{
						throw new InvalidOperationException ("Connection was lost.");
					}
					try
					{
						ws.SendAsync (new ArraySegment<byte> (array, offset, count), WebSocketMessageType.Text, endOfMessage, cancellationToken).GetAwaiter ().GetResult ();
						sent = true;
						break;
					}
					catch
					{
						// Backoff after failed attempts 1, 2 and 3 is 100, 400 and 900 ms. An
						// Aborted state ends retrying at once with an exception.
						Thread.Sleep ((attempt + 1) * (attempt + 1) * 100);
					}
					attempt++;
				}
				// After Dispose, an unsent chunk is dropped and the loop moves on to the next one.
				if (!sent && !disposing)
				{
					throw new InvalidOperationException ("Message could not be sent.");
				}
				offset += count;
			}
		}

		public void SendBytes (byte[] bytes)
		{
			object obj = sendLock;
			bool lockTaken = false;
			try
			{
				Monitor.Enter (obj, ref lockTaken);
				SendBytesAsync (bytes);
			}
			finally
			{
				if (lockTaken)
				{
					Monitor.Exit (obj);
				}
			}
		}

		private void SendBytesAsync (byte[] bytes)
		{
			if (ws == null || ws.State != WebSocketState.Open)
			{
				throw new InvalidOperationException ("Connection is not open.");
			}
			int offset = 0;
			while (bytes.Length > offset)
			{
				int count = Math.Min (bytes.Length - offset, 1024);
				// Binary frames get no retry. A failed send throws straight to the caller, and
				// SendBytes releases the lock in its finally block.
				ws.SendAsync (new ArraySegment<byte> (bytes, offset, count), WebSocketMessageType.Binary, offset + count == bytes.Length, cancellationToken).GetAwaiter ().GetResult ();
				offset += count;
			}
		}

		private async void StartListen ()
		{
			byte[] buffer = new byte[1024];
			// Sized with GetMaxCharCount so one full buffer always fits after decoding.
			char[] chars = new char[Encoding.UTF8.GetMaxCharCount (buffer.Length)];
			try
			{
				try
				{
					bool closed = false;
					while (ws != null && ws.State == WebSocketState.Open && !closed)
					{
						// A fresh builder and decoder for each message keep parts of one message
						// out of the next.
						StringBuilder stringBuilder = new StringBuilder ();
						Decoder decoder = Encoding.UTF8.GetDecoder ();
						WebSocketReceiveResult result;
						do
						{
							if (ws == null || ws.State != WebSocketState.Open || closed)
							{
								return;
							}
							// After the await, ws is rechecked because Dispose may have cleared it
							// in the meantime.
							result = await ws.ReceiveAsync (new ArraySegment<byte> (buffer), cancellationToken);
							if (ws == null)
							{
								return;
							}
							if (result.MessageType == WebSocketMessageType.Close)
							{
								closed = true;
							}
							else
							{
								// The decoder keeps the bytes of a multi-byte UTF-8 character
								// split across parts until the next part arrives.
								int charCount = decoder.GetChars (buffer, 0, result.Count, chars, 0);
								stringBuilder.Append (chars, 0, charCount);
							}
						}
						while (!result.EndOfMessage);
						CallOnMessage (stringBuilder);
					}
					if (closed)
					{
						CallOnDisconnected ();
					}
				}
				catch
				{
					// Any exception from receiving, cancellation included, is reported as a
					// disconnect.
					CallOnDisconnected ();
				}
			}
			finally
			{
				// Runs on every exit from the loop, including the early returns, so unless Dispose
				// was called a new connection is attempted.
				if (!disposing)
				{
					try
					{
						Reconnect ();
					}
					catch
					{
						// A failed reconnect leaves the wrapper disconnected.
					}
				}
			}
		}

		private void CallOnMessage (StringBuilder stringBuilder)
		{
			string message = stringBuilder.ToString ();
			// Text messages that are exactly "ping" are dropped before any handler sees them.
			if (string.Equals (message, "ping"))
			{
				return;
			}
			if (waitingForReceive)
			{
				receivedMessage = stringBuilder.ToString ();
				return;
			}
			if (onMessage != null)
			{
				// The message text is captured before the task starts, so the handler gets the
				// string built here.
				RunInTask (() => onMessage (this, message));
			}
		}

		public string ReceiveMessage ()
		{
			// Clears any earlier message, then waits in 100 ms steps while waitingForReceive is
			// set and CallOnMessage has stored nothing. The flag is cleared on return.
			receivedMessage = null;
			while (waitingForReceive && receivedMessage == null)
			{
				Thread.Sleep (100);
			}
			waitingForReceive = false;
			string result = receivedMessage;
			receivedMessage = null;
			return result;
		}

		private void CallOnConnected ()
		{
			if (onConnected != null)
			{
				RunInTask (InvokeOnConnected);
			}
		}

		private void CallOnDisconnected ()
		{
			if (onDisconnected != null)
			{
				RunInTask (InvokeOnDisconnected);
			}
		}

		private void Reconnect ()
		{
			// Connect on the new socket fires the connect handler again and starts a new receive
			// loop; the current loop ends after this call.
			ws.Dispose ();
			// The new socket gets the same keep-alive interval and custom headers as set in the
			// constructors.
			ws = new ClientWebSocket ();
			ws.Options.KeepAliveInterval = TimeSpan.FromSeconds (20);
			if (requestHeaders != null)
			{
				foreach (KeyValuePair<string, string> header in requestHeaders)
				{
					ws.Options.SetRequestHeader (header.Key, header.Value);
				}
			}
			Connect ();
		}

		/// <summary>
		/// Fire-and-forget: an exception thrown by a handler stays in the discarded task and never
		/// reaches the receive loop or Connect.
		/// </summary>
		private static void RunInTask (Action action)
		{
			Task task = Task.Factory.StartNew (action);
		}

		private void InvokeOnConnected ()
		{
			onConnected (this);
		}

		private void InvokeOnDisconnected ()
		{
			onDisconnected (this);
		}
	}
}
