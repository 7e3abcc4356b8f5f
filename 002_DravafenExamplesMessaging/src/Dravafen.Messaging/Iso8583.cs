/*
 * Models ISO 8583 messages and converts them to and from the 1987 ASCII layout. Format walks the
 * fields in ascending number order, writes each by its entry in the format table and sets its bit
 * in the primary or secondary bitmap. Parse reads the identifier and bitmaps, then takes each
 * present field in number order, so both directions depend on the same table and the same order. A
 * field number absent from the table fails both ways.
 */
namespace Dravafen.Messaging.Iso8583
{
	using System;
	using System.Collections.Generic;
	using System.Globalization;
	using System.Text;

	/// <summary>An ISO 8583 message: a message type identifier and fields 2 to 128.</summary>
	public class Iso8583Message : Message
	{
		public Iso8583Message()
		{
		}

		public Iso8583Message( int messageTypeIdentifier )
		{
			MessageTypeIdentifier = messageTypeIdentifier;
		}

		public int MessageTypeIdentifier { get; set; }

		/// <summary>Turns a request's identifier into its response's: 0200 becomes 0210, 0800 becomes 0810.</summary>
		public void SetResponseMessageTypeIdentifier()
		{
			// The tens digit is even for a request and odd for a response: 800 / 10 = 80 is even,
			// so 800 becomes 810, while 810 / 10 = 81 is odd and throws.
			if ( MessageTypeIdentifier / 10 % 2 != 0 )
			{
				throw new InvalidOperationException( string.Format( "{0:D4} is not a request", MessageTypeIdentifier ) );
			}
			MessageTypeIdentifier += 10;
		}
	}

	/// <summary>
	/// ISO 8583:1987 in ASCII: the identifier as four digits, the primary bitmap as 16 hex digits,
	/// the secondary bitmap likewise when a field above 64 is present, then the fields in order:
	/// fixed ones at their length (numeric padded with leading zeros, others with trailing spaces),
	/// variable ones behind an LL or LLL length.
	/// </summary>
	public class Iso8583Ascii1987MessageFormatter
	{
		private class FieldFormat
		{
			public FieldFormat( bool numeric, int length, int lengthDigits )
			{
				Numeric = numeric;
				Length = length;
				LengthDigits = lengthDigits;
			}

			public bool Numeric { get; }

			/// <summary>The fixed length, or the longest for a variable field.</summary>
			public int Length { get; }

			/// <summary>0 for a fixed field, 2 for LLVAR, 3 for LLLVAR.</summary>
			public int LengthDigits { get; }
		}

		/// <summary>
		/// Only these field numbers can be formatted or parsed. Length is a maximum for variable
		/// fields and an exact width for fixed ones.
		/// </summary>
		private static readonly Dictionary<int, FieldFormat> Formats = new Dictionary<int, FieldFormat>
		{
			{ 2, new FieldFormat( true, 19, 2 ) },
			{ 3, new FieldFormat( true, 6, 0 ) },
			{ 4, new FieldFormat( true, 12, 0 ) },
			{ 7, new FieldFormat( true, 10, 0 ) },
			{ 11, new FieldFormat( true, 6, 0 ) },
			{ 24, new FieldFormat( true, 3, 0 ) },
			{ 25, new FieldFormat( true, 2, 0 ) },
			{ 39, new FieldFormat( false, 2, 0 ) },
			{ 41, new FieldFormat( false, 8, 0 ) },
			{ 42, new FieldFormat( false, 15, 0 ) },
			{ 43, new FieldFormat( false, 40, 0 ) },
			{ 44, new FieldFormat( false, 25, 2 ) },
			{ 48, new FieldFormat( false, 999, 3 ) },
			{ 54, new FieldFormat( false, 120, 3 ) },
			{ 76, new FieldFormat( true, 10, 0 ) },
			{ 77, new FieldFormat( true, 10, 0 ) },
			{ 102, new FieldFormat( false, 28, 2 ) },
			{ 103, new FieldFormat( false, 28, 2 ) },
		};

		public byte[] Format( Iso8583Message message )
		{
			StringBuilder text = new StringBuilder( message.MessageTypeIdentifier.ToString( "D4" ) );
			bool secondary = false;
			ulong primary = 0, secondaryBits = 0;
			StringBuilder fields = new StringBuilder();
			foreach ( Field field in message.Fields )
			{
				FieldFormat format = FormatOf( field.Number );
				// A null value is written like an empty one: an LL field as "00" and a fixed
				// numeric field as all zeros.
				string value = field.Value ?? string.Empty;
				if ( value.Length > format.Length )
				{
					throw new FormatException( string.Format( "field {0} is longer than {1}", field.Number, format.Length ) );
				}
				if ( format.LengthDigits > 0 )
				{
					fields.Append( value.Length.ToString( "D" + format.LengthDigits ) ).Append( value );
				}
				else
				{
					fields.Append( format.Numeric ? value.PadLeft( format.Length, '0' ) : value.PadRight( format.Length ) );
				}
				if ( field.Number > 64 )
				{
					secondary = true;
					// Field 65 sets the top bit of the secondary bitmap and field 128 its lowest.
					// For field 102 the shift is 26, which gives 0000000004000000.
					secondaryBits |= 1UL << ( 128 - field.Number );
				}
				else
				{
					// Field 2 sets bit 62 and field 64 sets bit 0, so field 11 alone gives
					// 0020000000000000.
					primary |= 1UL << ( 64 - field.Number );
				}
			}
			if ( secondary )
			{
				// Bit 63 is field 1's position and tells Parse that a secondary bitmap follows.
				primary |= 1UL << 63;
			}
			text.Append( primary.ToString( "X16" ) );
			if ( secondary )
			{
				text.Append( secondaryBits.ToString( "X16" ) );
			}
			text.Append( fields );
			return Encoding.ASCII.GetBytes( text.ToString() );
		}

		public Iso8583Message Parse( byte[] data )
		{
			string text = Encoding.ASCII.GetString( data );
			int position = 0;
			Iso8583Message message = new Iso8583Message( int.Parse( Take( text, ref position, 4 ), NumberStyles.None ) );
			ulong primary = ulong.Parse( Take( text, ref position, 16 ), NumberStyles.AllowHexSpecifier );
			// Without bit 63 no second bitmap is read, and every field above 64 counts as absent.
			ulong secondary = ( primary & ( 1UL << 63 ) ) != 0 ? ulong.Parse( Take( text, ref position, 16 ), NumberStyles.AllowHexSpecifier ) : 0;
			for ( int number = 2; number <= 128; number++ )
			{
				bool present = number <= 64 ? ( primary & ( 1UL << ( 64 - number ) ) ) != 0 : ( secondary & ( 1UL << ( 128 - number ) ) ) != 0;
				if ( !present )
				{
					continue;
				}
				FieldFormat format = FormatOf( number );
				// A variable field's length prefix is parsed with NumberStyles.None, so a sign or
				// a space in it throws.
				int length = format.LengthDigits > 0 ? int.Parse( Take( text, ref position, format.LengthDigits ), NumberStyles.None ) : format.Length;
				if ( length > format.Length )
				{
					throw new FormatException( string.Format( "field {0} is longer than {1}", number, format.Length ) );
				}
				// Fixed numeric fields come back with their padding, as 0000261215 rather than
				// 261215.
				message.Fields.Add( number, Take( text, ref position, length ) );
			}
			// Text left after the last field the bitmap lists means the bitmap and the data
			// disagree, so the message is refused.
			if ( position != text.Length )
			{
				throw new FormatException( "data left after the last field" );
			}
			return message;
		}

		private static FieldFormat FormatOf( int number )
		{
			if ( !Formats.TryGetValue( number, out FieldFormat format ) )
			{
				throw new FormatException( string.Format( "field {0} has no format", number ) );
			}
			return format;
		}

		private static string Take( string text, ref int position, int length )
		{
			// A read past the end of the text becomes a FormatException instead of an argument
			// exception from Substring.
			if ( position + length > text.Length )
			{
				throw new FormatException( "message ends inside a field" );
			}
			string part = text.Substring( position, length );
			position += length;
			return part;
		}
	}
}
