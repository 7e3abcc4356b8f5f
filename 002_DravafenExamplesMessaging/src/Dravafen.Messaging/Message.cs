namespace Dravafen.Messaging
{
	using System.Collections.Generic;

	/// <summary>A message's field: its number and its value.</summary>
	public class Field
	{
		public Field( int number, string value )
		{
			Number = number;
			Value = value;
		}

		public int Number { get; }

		public string Value { get; }

		public override string ToString()
		{
			return Value;
		}
	}

	/// <summary>The fields of a message by number; a missing field is null.</summary>
	public class FieldCollection : IEnumerable<Field>
	{
		private readonly SortedDictionary<int, Field> _fields = new SortedDictionary<int, Field>();

		public Field this[ int number ]
		{
			get { return _fields.TryGetValue( number, out Field field ) ? field : null; }
		}

		/// <summary>Adds the field, or replaces the field of that number.</summary>
		public void Add( int number, string value )
		{
			_fields[ number ] = new Field( number, value );
		}

		public IEnumerator<Field> GetEnumerator()
		{
			return _fields.Values.GetEnumerator();
		}

		System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
		{
			return GetEnumerator();
		}
	}

	/// <summary>A message made of numbered fields.</summary>
	public class Message
	{
		public FieldCollection Fields { get; } = new FieldCollection();

		public Field this[ int number ]
		{
			get { return Fields[ number ]; }
		}
	}
}
