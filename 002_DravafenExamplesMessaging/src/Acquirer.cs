/*
 * Runs a console ISO 8583 acquirer that listens on TCP port 8583 and answers every ISO 8583
 * request with response code "00". The constructor creates a listener peer with an ASCII 1987
 * formatter, subscribes OnReceive and connects it. OnReceive turns each request into its own
 * response. Main keeps the peer running until Enter is pressed, then calls Stop and prints the
 * request count.
 */
namespace DravafenExamples.Messaging
{
	using System;
	using log4net;
	using Dravafen.Messaging;
	using Dravafen.Messaging.Channels;
	using Dravafen.Messaging.FlowControl;
	using Dravafen.Messaging.Iso8583;

	public class Acquirer
	{
		private const int Field39ResponseCode = 39;

		ListenerPeer _listenerPeer;
		int _requestsCnt = 0;

		public Acquirer(string localInterface)
		{
			// Set the listener
			TcpListener listener = new TcpListener( 8583 );
			listener.LocalInterface = localInterface;

			// Create a new peer
			_listenerPeer = new ListenerPeer(
				"Acquirer",
				new TcpChannel( new Iso8583Ascii1987MessageFormatter() ),
				listener );
			// Bind to receive event
			_listenerPeer.Receive += new PeerReceiveEventHandler( OnReceive );

			// Connect
			_listenerPeer.Connect();
		}

		#region Event Methods

		/// <summary>
		/// Counts every received message, including messages that are not Iso8583Message and so get
		/// no reply.
		/// </summary>
		private void OnReceive( object sender, ReceiveEventArgs e )
		{
			// Update requests counter
			_requestsCnt++;

			// Create a response message
			Iso8583Message request = e.Message as Iso8583Message;
			if (request != null)
			{
				// The response is the same object as the request, so the request's own fields are
				// changed in place and sent back.
				Iso8583Message response = request;
				response.SetResponseMessageTypeIdentifier();
				// Approved
				response.Fields.Add( Field39ResponseCode, "00" );
				_listenerPeer.Send( response );
			}
		}

		#endregion

		#region Private Methods

		#endregion

		#region Public Methods

		public int RequestsCount
		{
			get { return _requestsCnt; }
		}

		public void Stop()
		{
			_listenerPeer.Close();
		}

		#endregion

		#region Main Method

		[ STAThread ]
		private static void Main( string[] args )
		{
			// Init log4net
			LogManager.GetLogger( "root" );

			// Host = 127.0.0.1 if not param
			string host = "127.0.0.1";
			// The first argument, if there is one, sets the local interface to bind. Otherwise the
			// loopback address is used.
			if ( args.Length > 0 )
			{
				host = args[ 0 ];
			}

			// Acquirer
			Acquirer acq = new Acquirer( host );

			// Show a console message
			Console.WriteLine( "Acquirer is running, press any key to stop it..." );
			Console.ReadLine();

			// Stop the acquirer
			acq.Stop();

			// Show performance info
			Console.WriteLine( string.Format( "Requests processed: {0}", acq.RequestsCount ) );
			Console.WriteLine( "Press any key to exit..." );
			Console.ReadLine();
		}

		#endregion
	}
}
