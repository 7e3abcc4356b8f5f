// Stand-in for the members of System.Data.SqlClient that RespuestaPruebas calls: the SQL Server
// that its connection strings name can't be had here, and its host is never contacted. The
// connection string's Initial Catalog names a SQLite file, CATALOG.db, in the folder that the
// environment variable DRAVAFEN_SQL_DIR gives (the working folder when it is not set); the given
// SQL and its parameters run on it as they are, through Microsoft.Data.Sqlite.
namespace System.Data.SqlClient
{
	using System.Collections.Generic;
	using System.IO;
	using Microsoft.Data.Sqlite;

	public class SqlConnection : IDisposable
	{
		internal readonly SqliteConnection Sqlite;

		public SqlConnection( string connectionString )
		{
			string catalog = string.Empty;
			foreach ( string part in connectionString.Split( ';' ) )
			{
				string[] pair = part.Split( '=', 2 );
				if ( pair.Length == 2 && pair[ 0 ].Trim().Equals( "Initial Catalog", StringComparison.OrdinalIgnoreCase ) )
				{
					catalog = pair[ 1 ].Trim();
				}
			}
			string folder = Environment.GetEnvironmentVariable( "DRAVAFEN_SQL_DIR" ) ?? Directory.GetCurrentDirectory();
			SqliteConnectionStringBuilder builder = new SqliteConnectionStringBuilder
			{
				DataSource = Path.Combine( folder, catalog + ".db" ),
				Mode = SqliteOpenMode.ReadWrite,
			};
			Sqlite = new SqliteConnection( builder.ConnectionString );
		}

		/// <summary>Opens the catalog's file; a missing one fails, as a missing catalog does.</summary>
		public void Open()
		{
			Sqlite.Open();
		}

		public void Close()
		{
			Sqlite.Close();
		}

		public void Dispose()
		{
			Sqlite.Dispose();
		}

		public SqlCommand CreateCommand()
		{
			return new SqlCommand( Sqlite.CreateCommand() );
		}
	}

	public class SqlCommand : IDisposable
	{
		private readonly SqliteCommand _sqlite;

		internal SqlCommand( SqliteCommand sqlite )
		{
			_sqlite = sqlite;
		}

		public string CommandText
		{
			get { return _sqlite.CommandText; }
			set { _sqlite.CommandText = value; }
		}

		public SqlParameterCollection Parameters { get; } = new SqlParameterCollection();

		public SqlDataReader ExecuteReader()
		{
			_sqlite.Parameters.Clear();
			foreach ( SqlParameter parameter in Parameters )
			{
				_sqlite.Parameters.AddWithValue( parameter.ParameterName, parameter.Value ?? DBNull.Value );
			}
			return new SqlDataReader( _sqlite.ExecuteReader() );
		}

		public void Dispose()
		{
			_sqlite.Dispose();
		}
	}

	public class SqlParameter
	{
		public SqlParameter( string parameterName, object value )
		{
			ParameterName = parameterName;
			Value = value;
		}

		public string ParameterName { get; }

		public object Value { get; }
	}

	public class SqlParameterCollection : List<SqlParameter>
	{
	}

	public class SqlDataReader : IDisposable
	{
		private readonly SqliteDataReader _sqlite;

		internal SqlDataReader( SqliteDataReader sqlite )
		{
			_sqlite = sqlite;
		}

		public bool Read()
		{
			return _sqlite.Read();
		}

		public string GetString( int ordinal )
		{
			return _sqlite.GetString( ordinal );
		}

		public void Dispose()
		{
			_sqlite.Dispose();
		}
	}
}
