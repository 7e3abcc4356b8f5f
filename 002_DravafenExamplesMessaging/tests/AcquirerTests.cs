/*
 * Tests the messaging code end to end and the formatter on its own. The acquirer test sends two
 * length-framed 0200 requests over one TCP connection before reading anything. It then expects two
 * 0210 answers in the same order, each echoing the request's fields with 00 in field 39. The
 * formatter tests pin the exact ASCII of bitmaps and padded fields, the LL and LLL prefixes, the
 * refusal of bad input and the request-to-response identifier rule.
 */
namespace DravafenExamples.Messaging.Tests
{
	using System.IO;
	using System.Net.Sockets;
	using System.Text;
	using Dravafen.Messaging.Iso8583;
	using Xunit;

	public class AcquirerTests
	{
		private static readonly Iso8583Ascii1987MessageFormatter Formatter = new Iso8583Ascii1987MessageFormatter();

		private static Iso8583Message Request( string trace )
		{
			Iso8583Message request = new Iso8583Message( 200 );
			request.Fields.Add( 3, "300000" );
			request.Fields.Add( 4, "000000001000" );
			request.Fields.Add( 11, trace );
			request.Fields.Add( 41, "TERM0001" );
			return request;
		}

		/// <summary>
		/// Writes the same four-digit length header that TcpChannel reads, so the test frames
		/// messages without a channel.
		/// </summary>
		private static void Write( Stream stream, Iso8583Message message )
		{
			byte[] data = Formatter.Format( message );
			byte[] header = Encoding.ASCII.GetBytes( data.Length.ToString( "D4" ) );
			stream.Write( header, 0, 4 );
			stream.Write( data, 0, data.Length );
		}

		private static Iso8583Message Read( BinaryReader reader )
		{
			// BinaryReader.ReadBytes keeps reading until it has the count or the stream ends, so a
			// frame split across TCP segments is still read whole.
			int length = int.Parse( Encoding.ASCII.GetString( reader.ReadBytes( 4 ) ) );
			return Formatter.Parse( reader.ReadBytes( length ) );
		}

		[Fact]
		public void Acquirer_answers_each_framed_request_and_counts_them()
		{
			Acquirer acquirer = new Acquirer( "127.0.0.1" );
			try
			{
				// Connecting right after construction makes the test depend on the acquirer
				// already listening on port 8583 at that address.
				using ( TcpClient client = new TcpClient( "127.0.0.1", 8583 ) )
				using ( BinaryReader reader = new BinaryReader( client.GetStream() ) )
				{
					// Both requests go out before either answer is read, which checks by the trace
					// numbers in field 11 that answers keep request order.
					Write( client.GetStream(), Request( "000001" ) );
					Write( client.GetStream(), Request( "000002" ) );
					foreach ( string trace in new[] { "000001", "000002" } )
					{
						Iso8583Message response = Read( reader );
						Assert.Equal( 210, response.MessageTypeIdentifier );
						Assert.Equal( "00", response[ 39 ].ToString() );
						Assert.Equal( new[] { "300000", "000000001000", trace, "TERM0001" },
							new[] { response[ 3 ].ToString(), response[ 4 ].ToString(), response[ 11 ].ToString(), response[ 41 ].ToString() } );
					}
				}
				// Checked after the client is disposed, once both requests have been answered.
				Assert.Equal( 2, acquirer.RequestsCount );
			}
			finally
			{
				// In finally, so the acquirer is stopped even when an assertion fails.
				acquirer.Stop();
			}
		}
	}

	public class FormatterTests
	{
		private static readonly Iso8583Ascii1987MessageFormatter Formatter = new Iso8583Ascii1987MessageFormatter();

		private static string Text( Iso8583Message message )
		{
			return Encoding.ASCII.GetString( Formatter.Format( message ) );
		}

		[Fact]
		public void Primary_bitmap_and_fixed_fields_padded_to_their_length()
		{
			Iso8583Message message = new Iso8583Message( 800 );
			message.Fields.Add( 11, "42" );
			message.Fields.Add( 39, "0" );
			// Fields 11 and 39 give bits 0020000000000000 and 0000000002000000. Field 11 is
			// zero-filled on the left and field 39 space-filled on the right.
			Assert.Equal( "0800" + "0020000002000000" + "000042" + "0 ", Text( message ) );
		}

		[Fact]
		public void Secondary_bitmap_when_a_field_above_64_is_present()
		{
			Iso8583Message message = new Iso8583Message( 200 );
			message.Fields.Add( 3, "310000" );
			message.Fields.Add( 102, "12345" );
			// A0 combines bit 63, which marks the secondary bitmap, with field 3's bit 61.
			Assert.Equal( "0200" + "A000000000000000" + "0000000004000000" + "310000" + "0512345", Text( message ) );
		}

		[Fact]
		public void Variable_fields_carry_LL_and_LLL_lengths_and_read_back_the_same()
		{
			Iso8583Message message = new Iso8583Message( 210 );
			message.Fields.Add( 2, "4000123412341234" );
			message.Fields.Add( 39, "00" );
			message.Fields.Add( 44, "16Nombre de prueba" );
			message.Fields.Add( 48, "producto A;producto B" );
			message.Fields.Add( 77, "261215" );
			// An empty LL field is written as just "00" and is still read back as present.
			message.Fields.Add( 103, "" );
			string text = Text( message );
			Assert.Contains( "164000123412341234", text );
			Assert.Contains( "18" + "16Nombre de prueba", text );
			Assert.Contains( "021" + "producto A;producto B", text );
			Assert.Contains( "0000261215" + "00", text );

			Iso8583Message read = Formatter.Parse( Encoding.ASCII.GetBytes( text ) );
			Assert.Equal( 210, read.MessageTypeIdentifier );
			Assert.Equal( new[] { 2, 39, 44, 48, 77, 103 }, System.Linq.Enumerable.Select( read.Fields, f => f.Number ) );
			Assert.Equal( "producto A;producto B", read[ 48 ].ToString() );
			Assert.Equal( "0000261215", read[ 77 ].ToString() );
		}

		[Fact]
		public void Too_long_unknown_or_truncated_fields_are_refused()
		{
			Iso8583Message message = new Iso8583Message( 200 );
			message.Fields.Add( 3, "1234567" );
			Assert.Throws<System.FormatException>( () => Formatter.Format( message ) );
			Iso8583Message unknown = new Iso8583Message( 200 );
			unknown.Fields.Add( 5, "1" );
			Assert.Throws<System.FormatException>( () => Formatter.Format( unknown ) );
			// The bitmap marks field 3, but only two of its six digits follow.
			Assert.Throws<System.FormatException>( () => Formatter.Parse( Encoding.ASCII.GetBytes( "0200200000000000000031" ) ) );
		}

		[Fact]
		public void Response_identifier_of_a_request_and_none_of_a_response()
		{
			Iso8583Message message = new Iso8583Message( 800 );
			message.SetResponseMessageTypeIdentifier();
			Assert.Equal( 810, message.MessageTypeIdentifier );
			Assert.Throws<System.InvalidOperationException>( () => message.SetResponseMessageTypeIdentifier() );
		}
	}
}
