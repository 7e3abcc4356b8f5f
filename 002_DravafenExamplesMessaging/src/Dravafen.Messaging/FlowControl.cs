/*
 * Receives length-framed ISO 8583 messages from one TCP client at a time and hands each to
 * subscribers. Connect starts the listener and a background thread that accepts a client, reads
 * until that client closes, then accepts the next. Send writes to whichever client is current, and
 * Close ends the loop by stopping the listener and closing the stream.
 */
namespace Dravafen.Messaging
{
	using System;

	/// <summary>A message that a peer has received.</summary>
	public class ReceiveEventArgs : EventArgs
	{
		public ReceiveEventArgs( Message message )
		{
			Message = message;
		}

		public Message Message { get; }
	}

	public delegate void PeerReceiveEventHandler( object sender, ReceiveEventArgs e );
}

namespace Dravafen.Messaging.FlowControl
{
	using System;
	using System.IO;
	using System.Threading;
	using Dravafen.Messaging.Channels;
	using Dravafen.Messaging.Iso8583;

	/// <summary>
	/// A peer that listens for its other side: Connect starts listening and takes the clients one
	/// after another, raising Receive for each message that arrives; Send answers the client.
	/// </summary>
	public class ListenerPeer
	{
		private readonly TcpChannel _channel;
		private readonly TcpListener _listener;
		/// <summary>
		/// Serializes Send calls from different threads so two frames never interleave on the
		/// stream.
		/// </summary>
		private readonly object _sending = new object();
		private Stream _stream;
		/// <summary>
		/// Set by Close before it stops the listener, so the exceptions this raises in the
		/// receiving thread are treated as shutdown.
		/// </summary>
		private volatile bool _closed;

		public ListenerPeer( string name, TcpChannel channel, TcpListener listener )
		{
			Name = name;
			_channel = channel;
			_listener = listener;
		}

		public string Name { get; }

		public event PeerReceiveEventHandler Receive;

		public void Connect()
		{
			_listener.Start();
			Thread receiving = new Thread( TakeClients ) { IsBackground = true, Name = Name };
			receiving.Start();
		}

		public void Send( Message message )
		{
			lock ( _sending )
			{
				if ( _stream == null )
				{
					throw new InvalidOperationException( "no client is connected" );
				}
				_channel.Send( _stream, (Iso8583Message)message );
			}
		}

		public void Close()
		{
			_closed = true;
			_listener.Stop();
			_stream?.Close();
		}

		private void TakeClients()
		{
			while ( !_closed )
			{
				try
				{
					using ( System.Net.Sockets.TcpClient client = _listener.Accept() )
					{
						_stream = client.GetStream();
						Message message;
						while ( ( message = _channel.Receive( _stream ) ) != null )
						{
							// Handlers run on the receiving thread, and the next message is not
							// read until they return.
							Receive?.Invoke( this, new ReceiveEventArgs( message ) );
						}
					}
				}
				catch ( System.Net.Sockets.SocketException ) when ( _closed )
				{
				}
				catch ( IOException )
				{
				}
				catch ( ObjectDisposedException ) when ( _closed )
				{
				}
				finally
				{
					// Cleared after each client, so a Send between clients throws instead of
					// writing to a finished stream.
					_stream = null;
				}
			}
		}
	}
}
