/*
 * Tests RespuestaPruebas.ConstruirRespuesta against a SQLite catalog built for each test. The
 * constructor creates the file in a fresh temporary folder and points DRAVAFEN_SQL_DIR at it, so a
 * connection whose Initial Catalog is ProductosLorreRo opens this file. The tests check products
 * per card, the result code in field 39 for each processing code, movements filtered by card,
 * account and the range in fields 76 and 77, and an empty answer for an unknown code.
 */
namespace DravafenExamples.Messaging.Tests
{
	using System;
	using System.IO;
	using System.Linq;
	using Dravafen.Messaging.Iso8583;
	using Microsoft.Data.Sqlite;
	using Xunit;

	/// <summary>RespuestaPruebas over its own tables, in a catalog file that the stand-in finds through DRAVAFEN_SQL_DIR.</summary>
	public class RespuestaPruebasTests
	{
		public RespuestaPruebasTests()
		{
			// xUnit builds a new instance for each test, so each test gets its own folder. The
			// variable is process-wide, so the last constructor run decides which folder is used.
			string folder = Path.Combine( Path.GetTempPath(), "dravafen-sql-" + Guid.NewGuid().ToString( "N" ) );
			Directory.CreateDirectory( folder );
			Environment.SetEnvironmentVariable( "DRAVAFEN_SQL_DIR", folder );
			// Created here with the default mode, because SqlConnection opens with Mode=ReadWrite
			// and fails on a missing file.
			using ( SqliteConnection baza = new SqliteConnection( "Data Source=" + Path.Combine( folder, "ProductosLorreRo.db" ) ) )
			{
				baza.Open();
				SqliteCommand sql = baza.CreateCommand();
				sql.CommandText = "CREATE TABLE PRODUCTOS (tarjetadebito TEXT, strProducto TEXT);" +
					"CREATE TABLE MOVIMIENTOS (tarjetadebito TEXT, NumCuenta TEXT, Fecha DATETIME, strMovimientos TEXT)";
				sql.ExecuteNonQuery();
				sql.CommandText = "INSERT INTO PRODUCTOS VALUES (@tarjeta, @producto)";
				// Card 4000 has two product rows, so its field 48 joins them, while card 5000 has
				// one.
				foreach ( string[] fila in new[] { new[] { "4000", "Ahorro;" }, new[] { "5000", "Otro;" }, new[] { "4000", "TDC Oro;" } } )
				{
					sql.Parameters.Clear();
					sql.Parameters.AddWithValue( "@tarjeta", fila[ 0 ] );
					sql.Parameters.AddWithValue( "@producto", fila[ 1 ] );
					sql.ExecuteNonQuery();
				}
				sql.CommandText = "INSERT INTO MOVIMIENTOS VALUES (@tarjeta, @cuenta, @fecha, @movimiento)";
				// The tests expect only the two rows for card 4000 and account 0101 inside the
				// requested range. The others fall before or after the range, or belong to another
				// account or card.
				foreach ( object[] fila in new[]
				{
					new object[] { "4000", "0101", new DateTime( 2026, 11, 30 ), "antes;" },
					new object[] { "4000", "0101", new DateTime( 2026, 12, 1 ), "M1;" },
					new object[] { "4000", "0101", new DateTime( 2026, 12, 10, 9, 30, 0 ), "M2;" },
					new object[] { "4000", "0202", new DateTime( 2026, 12, 5 ), "otra cuenta;" },
					new object[] { "5000", "0101", new DateTime( 2026, 12, 5 ), "otra tarjeta;" },
					new object[] { "4000", "0101", new DateTime( 2026, 12, 16 ), "despues;" },
				} )
				{
					sql.Parameters.Clear();
					sql.Parameters.AddWithValue( "@tarjeta", fila[ 0 ] );
					sql.Parameters.AddWithValue( "@cuenta", fila[ 1 ] );
					sql.Parameters.AddWithValue( "@fecha", fila[ 2 ] );
					sql.Parameters.AddWithValue( "@movimiento", fila[ 3 ] );
					sql.ExecuteNonQuery();
				}
			}
			// Closes pooled connections so the setup connection keeps no handle on the file.
			SqliteConnection.ClearAllPools();
		}

		private static Iso8583Message Solicitud( string codigo, string tarjeta )
		{
			Iso8583Message solicitud = new Iso8583Message( 200 );
			solicitud.Fields.Add( 2, tarjeta );
			solicitud.Fields.Add( 3, codigo );
			solicitud.Fields.Add( 102, "0101" );
			solicitud.Fields.Add( 76, "261201" );
			solicitud.Fields.Add( 77, "261215" );
			return solicitud;
		}

		[Fact]
		public void Consulta_completa_responde_con_los_productos_de_la_tarjeta()
		{
			Iso8583Message respuesta = RespuestaPruebas.ConstruirRespuesta( Solicitud( "31.00-00", "4000" ) );
			Assert.Equal( "0", respuesta[ 39 ].ToString() );
			Assert.Equal( "16Nombre de Prueba", respuesta[ 44 ].ToString() );
			// "Ahorro;TDC Oro;" is 15 characters long, hence the LLL prefix 015.
			Assert.Equal( "015Ahorro;TDC Oro;", respuesta[ 48 ].ToString() );
			Assert.Equal( "005Otro;", RespuestaPruebas.ConstruirRespuesta( Solicitud( "31.00-00", "5000" ) )[ 48 ].ToString() );
		}

		[Fact]
		public void Cada_familia_responde_exito_o_fallo_segun_la_tarjeta()
		{
			var fallos = new (string Codigo, int Fallo)[]
			{
				( "30.00-00", 14 ), ( "31.00-00", 14 ), ( "30.10-00", 79 ), ( "30.20-00", 79 ), ( "30.30-00", 14 ),
				( "40.00-00", 76 ), ( "41.00-00", 76 ), ( "42.00-00", 13 ), ( "43.00-00", 79 ),
				( "40.30-00", 14 ), ( "41.30-00", 13 ), ( "42.30-00", 14 ), ( "43.30-00", 79 ),
			};
			foreach ( var ( codigo, fallo ) in fallos )
			{
				// Comparing code-plus-result strings makes a failure name the processing code.
				// Card 00000 has no rows in either table.
				Assert.Equal( codigo + " " + fallo, codigo + " " + RespuestaPruebas.ConstruirRespuesta( Solicitud( codigo, "00000" ) )[ 39 ] );
				Assert.Equal( codigo + " 0", codigo + " " + RespuestaPruebas.ConstruirRespuesta( Solicitud( codigo, "4000" ) )[ 39 ] );
			}
		}

		[Fact]
		public void Movimientos_de_la_cuenta_entre_las_fechas_del_mas_reciente_al_mas_antiguo()
		{
			foreach ( string codigo in new[] { "30.10-00", "30.20-00" } )
			{
				Iso8583Message respuesta = RespuestaPruebas.ConstruirRespuesta( Solicitud( codigo, "4000" ) );
				// M2 is later than M1, so it comes first, and its time of day still falls inside
				// the range.
				Assert.Equal( "006M2;M1;", respuesta[ 48 ].ToString() );
				Assert.Equal( "00", respuesta[ 25 ].ToString() );
			}
		}

		[Fact]
		public void Codigo_de_procesamiento_desconocido_da_respuesta_vacia()
		{
			// An unknown processing code yields a message with no fields at all, not even field
			// 39.
			Assert.Empty( RespuestaPruebas.ConstruirRespuesta( Solicitud( "99.00-00", "4000" ) ).Fields );
		}
	}
}
