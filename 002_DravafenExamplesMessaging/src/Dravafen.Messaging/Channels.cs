namespace Dravafen.Messaging.Channels
{
	using System.IO;
	using System.Net;
	using System.Text;
	using Dravafen.Messaging.Iso8583;

	/// <summary>
	/// Carries messages on a TCP stream, each behind a header of four ASCII digits that gives the
	/// length of the message in bytes ("0042" and then 42 bytes).
	/// </summary>
	public class TcpChannel
	{
		private const int HeaderLength = 4;
		private readonly Iso8583Ascii1987MessageFormatter _formatter;

		public TcpChannel( Iso8583Ascii1987MessageFormatter formatter )
		{
			_formatter = formatter;
		}

		internal void Send( Stream stream, Iso8583Message message )
		{
			byte[] data = _formatter.Format( message );
			byte[] header = Encoding.ASCII.GetBytes( data.Length.ToString( "D" + HeaderLength ) );
			if ( header.Length != HeaderLength )
			{
				throw new InvalidDataException( "message too long for its header" );
			}
			stream.Write( header, 0, HeaderLength );
			stream.Write( data, 0, data.Length );
			stream.Flush();
		}

		/// <summary>The next message, or null when the other side has closed the stream.</summary>
		internal Iso8583Message Receive( Stream stream )
		{
			byte[] header = Read( stream, HeaderLength );
			if ( header == null )
			{
				return null;
			}
			if ( !int.TryParse( Encoding.ASCII.GetString( header ), out int length ) || length < 0 )
			{
				throw new InvalidDataException( "bad length header" );
			}
			byte[] data = Read( stream, length );
			if ( data == null )
			{
				throw new EndOfStreamException( "stream ends inside a message" );
			}
			return _formatter.Parse( data );
		}

		private static byte[] Read( Stream stream, int length )
		{
			byte[] buffer = new byte[ length ];
			int read = 0;
			while ( read < length )
			{
				int count = stream.Read( buffer, read, length - read );
				if ( count == 0 )
				{
					return null;
				}
				read += count;
			}
			return buffer;
		}
	}

	/// <summary>Where a listener peer takes its clients: a port on a local interface.</summary>
	public class TcpListener
	{
		private System.Net.Sockets.TcpListener _socket;

		public TcpListener( int port )
		{
			Port = port;
		}

		public int Port { get; }

		/// <summary>The address to listen on; all interfaces when not set.</summary>
		public string LocalInterface { get; set; }

		internal void Start()
		{
			IPAddress address = string.IsNullOrEmpty( LocalInterface ) ? IPAddress.Any : IPAddress.Parse( LocalInterface );
			_socket = new System.Net.Sockets.TcpListener( address, Port );
			_socket.Start();
		}

		internal System.Net.Sockets.TcpClient Accept()
		{
			return _socket.AcceptTcpClient();
		}

		internal void Stop()
		{
			_socket?.Stop();
		}
	}
}
