/*
 * Builds canned ISO 8583 response messages for test requests. ConstruirRespuesta reads the
 * processing code from field 3 to pick an operation, then uses field 2 as a switch: the text
 * "00000" routes to that operation's failure builder and any other value to its success builder.
 * Each builder returns a fresh Iso8583Message that holds only the fields it adds, with the
 * response code in field 39. Two success builders query a SQL Server database by card number and
 * return the concatenated rows behind a length prefix, while the other success builders add fixed
 * strings. Nested classes hold the constant processing codes, field numbers and response codes
 * that the builders share.
 */
using System;
using System.Linq;
using System.Text;
using Dravafen.Messaging.Iso8583;
using System.Data.SqlClient;
using System.Globalization;

namespace DravafenExamples.Messaging
{
    /// <summary>
    /// Has only static methods and nested constant classes, so callers use it without creating an
    /// instance.
    /// </summary>
    public class RespuestaPruebas
    {
        #region Tipos de operaciones
        /// <summary>
        /// Numeric operation-type constants, kept apart from the processing-code strings that
        /// ConstruirRespuesta switches on.
        /// </summary>
        public class TipoOperacion
        {
            public const int EnviodeMensaje = 2000;
            public const int RecepcionRespuesta = 2100;
        }
        #endregion


        #region Clase Codigo de procesamiento
        /// <summary>
        /// These values must match the exact text of field 3, dots and dash included, because
        /// ConstruirRespuesta compares them as case labels. A code that is not listed here produces
        /// an empty response.
        /// </summary>
        public class CodigoProcesamiento
        {
            public const string ConsultaSimple = "30.00-00";
            public const string ConsultaCompleta = "31.00-00";
            public const string ConsultaMovCuentaVistaAhorro = "30.10-00";
            public const string ConsultaMovCuentaVistaCte = "30.20-00";
            public const string ConsultaTDC = "30.30-00";
            public const string TransferenciaInternaMismoCliente = "40.00-00";
            public const string TransferenciaInternaDistintoCliente = "41.00-00";
            public const string TransferenciaExternaMismoCliente = "42.00-00";
            public const string TransferenciaExternaDistintoCliente = "43.00-00";
            public const string PagoTDCmTitularmMoneda = "40.30-00";
            public const string PagoTDCDistintoCliente = "41.30-00";
            public const string PagosTDCExternaMismocliente = "42.30-00";
            public const string PagosTDCExternaDistintoCliente = "43.30-00";
        }
        #endregion



        #region Tipo de campo
        /// <summary>
        /// Several names share one field number (25, 43, 44, 48, 102, 103), so they are aliases for
        /// the same field. Adding two of them to one message targets a single field, and renaming
        /// one does not change where its data goes.
        /// </summary>
        public class TipoCampo
        {
            public const int Field2NumeroTarjetaDebito = 2;
            public const int Field3ProcCode = 3;
            public const int Field4Monto = 4;
            public const int Field7TransDateTime = 7;
            public const int Field11Trace = 11;
            public const int Field24Nii = 24;
            public const int Field39Respuesta = 39;
            public const int Field41TerminalCode = 41;
            public const int Field42MerchantCode = 42;
            public const int Field44InfoNombre = 44;
            public const int Field44EnvSaldos = 44;
            public const int Field48Productos = 48;
            public const int Field48Movimiento = 48;
            public const int Filed48EnvSaldos = 48;
            public const int Field25IndRespuesta = 25;
            public const int Field25IndicadorRespuesta = 25;
            public const int Field43ConceptMov = 43;
            public const int Field43UUIDMov = 43;
            public const int Field48EnvSaldos = 48;
            public const int Field54DocumIdentidad = 54;
            public const int Field76FechaDesde = 76;
            public const int Field77FechaHasta = 77;
            public const int Field102CtaDebitar = 102;
            public const int Field102CtaConsultar = 102;
            public const int Field102TDCConsultar = 102;
            public const int Field103CtaAcreditar = 103;
            public const int Field103TDCAcreditar = 103;
        }
        #endregion

        #region Codigo de Respuesta
        /// <summary>
        /// These codes are sent in field 39 through int.ToString. So 0 becomes the one-character
        /// text "0", 14 becomes "14" and 79 becomes "79".
        /// </summary>
        public class CodigoRespuesta
        {
            public const int RespuestaExitosa = 0;
            public const int TDDinvalida = 14;
            public const int MontoInvalido = 13;
            public const int Cuenta1invalida = 76;
            public const int Cuenta2invalida = 77;
            public const int ConceptoBlanco = 78;
            public const int DocumentoIdentidadInvalido = 79;
            public const int FechaDesdeInvalida = 81;
            public const int FechaHastaInvalida = 82;
            public const int UUIDMovimientoInvalido = 83;
            public const int OtroTipoRespuesta = 96;
        }
        #endregion


        /// <summary>
        /// Returns a newly built message, not the request, and copies no request fields into it. If
        /// field 3 matches none of the case labels, the switch leaves the initial empty message,
        /// with no field 39, as the result.
        /// </summary>
        public static Iso8583Message ConstruirRespuesta(Iso8583Message Mensaje)
        {
            Iso8583Message respuesta = new Iso8583Message();
            //Diferenciar por operacion
            switch (Mensaje[TipoCampo.Field3ProcCode].ToString())
            {
                //Consulta Simple
                case CodigoProcesamiento.ConsultaSimple:
                    // The literal "00000" in field 2 is the only value that selects a failure
                    // builder, and every other card number takes the success path. The same test
                    // repeats in each case below.
                    if (Mensaje.Fields[TipoCampo.Field2NumeroTarjetaDebito].ToString()== "00000")
                    {
                        //Consulta simple fallido
                        respuesta = RespuestaConsultaSimpleFallido(Mensaje);
                    }
                    else
                    {
                        //Consulta simple exitoso
                        respuesta = RespuestaConsultaSimpleExitoso(Mensaje);
                    }
                    break;
                //Consulta Completa
                case CodigoProcesamiento.ConsultaCompleta:
                    if (Mensaje.Fields[TipoCampo.Field2NumeroTarjetaDebito].ToString() == "00000")
                    {
                        //Consulta completa fallido
                        respuesta = RespuestaConsultaCompletaFallido(Mensaje);
                    }
                    else
                    {
                        //Consulta completa exitoso
                        respuesta = RespuestaConsultaCompletaExitoso(Mensaje);
                    }
                  
                    break;
                //Transferencia interna mismo cliente
                case CodigoProcesamiento.TransferenciaInternaMismoCliente:
                    if (Mensaje.Fields[TipoCampo.Field2NumeroTarjetaDebito].ToString() == "00000")
                    {
                        respuesta = RespuestaTransferenciaInternaMismoClienteFallido(Mensaje);
                    }
                    else
                    {
                        respuesta = RespuestaTransferenciaInternaMismoClienteExitoso(Mensaje);
                    }
                    break;

                //Consulta TDC
                case CodigoProcesamiento.ConsultaTDC:
                    if (Mensaje.Fields[TipoCampo.Field2NumeroTarjetaDebito].ToString() == "00000")
                    {
                        respuesta = RespuestaConsultaTDCFallido(Mensaje);
                    }
                    else
                    {
                        respuesta = RespuestaConsultaTDCExitoso(Mensaje);
                    }
                    break;

                //Transferencia interna distinto cliente
                case CodigoProcesamiento.TransferenciaInternaDistintoCliente:
                    if (Mensaje.Fields[TipoCampo.Field2NumeroTarjetaDebito].ToString() == "00000")
                    {
                        respuesta = RespuestaTransferenciaInternaDistintoClienteFallido(Mensaje);
                    }
                    else
                    {
                        respuesta = RespuestaTransferenciaInternaDistintoClienteExitoso(Mensaje);
                    }
                    break;

                //Transferencia externa mismo cliente 
                case CodigoProcesamiento.TransferenciaExternaMismoCliente:
                    if (Mensaje.Fields[TipoCampo.Field2NumeroTarjetaDebito].ToString() == "00000")
                    {
                        respuesta = RespuestaTransferenciaExternaMismoClienteFallido(Mensaje);
                    }
                    else
                    {
                        respuesta = RespuestaTransferenciaExternaMismoClienteExistoso(Mensaje);
                    }
                    break;

                //Transferencia externa distinto cliente
                case CodigoProcesamiento.TransferenciaExternaDistintoCliente:
                    if (Mensaje.Fields[TipoCampo.Field2NumeroTarjetaDebito].ToString() == "00000")
                    {
                        respuesta = RespuestaTransferenciaExternaDistintoClienteFallido(Mensaje);
                    }
                    else
                    {
                        respuesta = RespuestaTransferenciaExternaDistintoClienteExitoso(Mensaje);
                    }
                    break;

                //Pago TDC distintoCliente
                case CodigoProcesamiento.PagoTDCDistintoCliente:
                    if (Mensaje.Fields[TipoCampo.Field2NumeroTarjetaDebito].ToString() == "00000")
                    {
                        respuesta = RespuestaPagoTDCDistintoClienteFallido(Mensaje);
                    }
                    else
                    {
                        respuesta = RespuestaPagoTDCDistintoClienteExitoso(Mensaje);
                    }
                    break;

                //Pago TDC mTitularmMoneda
                case CodigoProcesamiento.PagoTDCmTitularmMoneda:
                    if (Mensaje.Fields[TipoCampo.Field2NumeroTarjetaDebito].ToString() == "00000")
                    {
                        respuesta = RespuestaPagoTDCmTitularmMonedaFallido(Mensaje);
                    }
                    else
                    {
                        respuesta = RespuestaPagoTDCmTitularmMonedaExitoso(Mensaje);
                    }
                    break;

                //Pagos tdc externa mismocliente
                case CodigoProcesamiento.PagosTDCExternaMismocliente:
                    if (Mensaje.Fields[TipoCampo.Field2NumeroTarjetaDebito].ToString() == "00000")
                    {
                        respuesta = RespuestaPagosTDCExternaMismoClienteFallido(Mensaje);
                    }
                    else
                    {
                        respuesta = RespuestaPagosTDCExternaMismoclienteExitoso(Mensaje);
                    }
                    break;

                //Pagos tdc externa distinto cliente
                case CodigoProcesamiento.PagosTDCExternaDistintoCliente:
                    if (Mensaje.Fields[TipoCampo.Field2NumeroTarjetaDebito].ToString() == "00000")
                    {
                        respuesta = RespuestaPagosTDCExternaDistintoClienteFallido(Mensaje);
                    }
                    else
                    {
                        respuesta = RespuestaPagosTDCExternaDistintoClienteExitoso(Mensaje);
                    }
                    break;

                 //Consulta movimientos cuentas a la vista ahorro
                case CodigoProcesamiento.ConsultaMovCuentaVistaAhorro:
                    if (Mensaje.Fields[TipoCampo.Field2NumeroTarjetaDebito].ToString() == "00000")
                    {
                        respuesta = RespuestaConsultaMovCuentasVistaFallido(Mensaje);
                    }
                    else
                    {
                        respuesta = RespuestaConsultaMovCuentasVistaExitoso(Mensaje);
                    }
                    break;
                     //Consulta movimientos cuentas a la vista corriente
                case CodigoProcesamiento.ConsultaMovCuentaVistaCte:
                    if (Mensaje.Fields[TipoCampo.Field2NumeroTarjetaDebito].ToString() == "00000")
                    {
                        respuesta = RespuestaConsultaMovCuentasVistaFallido(Mensaje);
                    }
                    else
                    {
                        respuesta = RespuestaConsultaMovCuentasVistaExitoso(Mensaje);
                    }
                    break;
        }
            return respuesta;
        }

        #region Mensajes por operacion

        #region Proceso de respuesta - Consulta Simple
        /// <summary>
        /// Ignores the request and returns success with a fixed name in field 44, preceded by its
        /// length.
        /// </summary>
        public static Iso8583Message RespuestaConsultaSimpleExitoso(Iso8583Message Mensaje)
        {
            Iso8583Message respuesta = new Iso8583Message();

            //Sacar Nombre
            string nombreString = "Nombre de prueba";
            string longitudNombre = nombreString.Length.ToString();
            // Pads a single-digit length with one zero, so 9 becomes "09". "Nombre de prueba" has
            // 16 characters, which gives "16Nombre de prueba". A name of 100 or more characters
            // would get a three-digit prefix.
            if (nombreString.Length < 10) longitudNombre = "0" + longitudNombre;
            longitudNombre = longitudNombre + nombreString;
            //Adjuntar campos
            respuesta.Fields.Add(TipoCampo.Field39Respuesta, CodigoRespuesta.RespuestaExitosa.ToString());
            respuesta.Fields.Add(TipoCampo.Field44InfoNombre, longitudNombre);

            return respuesta;
        }

        /// <summary>
        /// Ignores the request and answers with code 14 only.
        /// </summary>
        public static Iso8583Message RespuestaConsultaSimpleFallido(Iso8583Message Mensaje)
        {
            Iso8583Message respuesta = new Iso8583Message();

            respuesta.Fields.Add(TipoCampo.Field39Respuesta, CodigoRespuesta.TDDinvalida.ToString());
            return respuesta;
        }
        #endregion

        #region Proceso de respuesta- Consulta Completa

     
        /// <summary>
        /// Looks up the card number from field 2 in the PRODUCTOS table. It returns a fixed name in
        /// field 44 and the matched products in field 48, each behind a length prefix.
        /// </summary>
        public static Iso8583Message RespuestaConsultaCompletaExitoso(Iso8583Message Mensaje)
        {         
            //Consulta de Productos
            String productos = null;
            Iso8583Message respuesta = new Iso8583Message();

            string nombreString = "Nombre de Prueba";
            string numeroTarjetaDebito = Mensaje.Fields[TipoCampo.Field2NumeroTarjetaDebito].ToString();
            using SqlConnection cxn = new SqlConnection("Data Source=db-server.example;Initial Catalog=ProductosLorreRo;" +
                                  "User ID=<user>;Password=<password>");
            cxn.Open();
            // The card number is passed as a SQL parameter, not spliced into the query text.
            string strQuery = "SELECT strProducto FROM PRODUCTOS WHERE tarjetadebito = (@tarjetaDebito)";
            using SqlCommand command = cxn.CreateCommand(); 
            command.CommandText = strQuery;
            command.Parameters.Add(new SqlParameter("@tarjetaDebito", numeroTarjetaDebito));
            StringBuilder texto = new StringBuilder();
            using SqlDataReader rdr = command.ExecuteReader();
            // All matching rows are appended with no separator, so row boundaries are lost in
            // field 48. With no rows the text is empty and its prefix becomes "000".
            while (rdr.Read())
            {
                texto.Append(rdr.GetString(0));
            }
            productos = texto.ToString();
            cxn.Close();
           
            //Modificar string para adecuarse a los campos de la iso
            string longitudNombre = nombreString.Length.ToString();
            string longitudProductos = productos.Length.ToString();
            // The name gets the same two-digit prefix as in the simple inquiry: 16 characters give
            // "16Nombre de Prueba".
            if (nombreString.Length < 10) longitudNombre = "0" + longitudNombre;
            longitudNombre = longitudNombre + nombreString;
            // Pads the products length to three digits: 7 becomes "07" and then "007", 45 becomes
            // "045", and 150 stays "150". A length of 1000 or more would print four digits.
            if (productos.Length < 100) longitudProductos = "0" + longitudProductos;
            if (productos.Length < 10) longitudProductos = "0" + longitudProductos;
            longitudProductos = longitudProductos + productos;
            //Adjuntar campos
            respuesta.Fields.Add(TipoCampo.Field39Respuesta, CodigoRespuesta.RespuestaExitosa.ToString());
            respuesta.Fields.Add(TipoCampo.Field44InfoNombre, longitudNombre);
            respuesta.Fields.Add(TipoCampo.Field48Productos, longitudProductos);


            return respuesta;
        }

        /// <summary>
        /// Ignores the request and answers with code 14 only.
        /// </summary>
        public static Iso8583Message RespuestaConsultaCompletaFallido(Iso8583Message Mensaje)
        {
            Iso8583Message respuesta = new Iso8583Message();

            respuesta.Fields.Add(TipoCampo.Field39Respuesta, CodigoRespuesta.TDDinvalida.ToString());
            return respuesta;
        }
        #endregion

        #region Proceso de respuesta- Consulta TDC
        /// <summary>
        /// Returns success with a fixed 24-character string in field 48, not length-prefixed,
        /// whatever the request holds.
        /// </summary>
        public static Iso8583Message RespuestaConsultaTDCExitoso(Iso8583Message Mensaje)
        {
            Iso8583Message respuesta = new Iso8583Message();

            string numeroTDC = "123456789012345678901234";
            respuesta.Fields.Add(TipoCampo.Field39Respuesta, CodigoRespuesta.RespuestaExitosa.ToString());
            respuesta.Fields.Add(TipoCampo.Field48Productos, numeroTDC);


            return respuesta;
        }

        /// <summary>
        /// Answers with code 14 only.
        /// </summary>
        public static Iso8583Message RespuestaConsultaTDCFallido(Iso8583Message Mensaje)
        {
            Iso8583Message respuesta = new Iso8583Message();

            respuesta.Fields.Add(TipoCampo.Field39Respuesta, CodigoRespuesta.TDDinvalida.ToString());
            return respuesta;
        }
        #endregion


        #region Respuesta Pago de TDC mismo titular misma moneda
        /// <summary>
        /// Returns success with a fixed 24-character string in field 48, not length-prefixed. The
        /// request is not read.
        /// </summary>
        public static Iso8583Message RespuestaPagoTDCmTitularmMonedaExitoso(Iso8583Message Mensaje)
        {
            Iso8583Message respuesta = new Iso8583Message();

            string numTDC = "123456789012345678901234";
            respuesta.Fields.Add(TipoCampo.Field39Respuesta, CodigoRespuesta.RespuestaExitosa.ToString());
            respuesta.Fields.Add(TipoCampo.Field48Productos, numTDC);


            return respuesta;
        }

        /// <summary>
        /// Answers with code 14 only.
        /// </summary>
        public static Iso8583Message RespuestaPagoTDCmTitularmMonedaFallido(Iso8583Message Mensaje)
        {
            Iso8583Message respuesta = new Iso8583Message();

            respuesta.Fields.Add(TipoCampo.Field39Respuesta, CodigoRespuesta.TDDinvalida.ToString());
            return respuesta;
        }
        #endregion

        #region Respuesta Pago de TDC distinto cliente
        /// <summary>
        /// Returns success with the same fixed 24-character string in field 48. The request is not
        /// read.
        /// </summary>
        public static Iso8583Message RespuestaPagoTDCDistintoClienteExitoso(Iso8583Message Mensaje)
        {
            Iso8583Message respuesta = new Iso8583Message();

            string codRes = "123456789012345678901234";
            respuesta.Fields.Add(TipoCampo.Field39Respuesta, CodigoRespuesta.RespuestaExitosa.ToString());
            respuesta.Fields.Add(TipoCampo.Field48Productos, codRes);


            return respuesta;
        }

        /// <summary>
        /// Unlike most failure builders here, this one answers with code 13 rather than 14.
        /// </summary>
        public static Iso8583Message RespuestaPagoTDCDistintoClienteFallido(Iso8583Message Mensaje)
        {
            Iso8583Message respuesta = new Iso8583Message();

            respuesta.Fields.Add(TipoCampo.Field39Respuesta, CodigoRespuesta.MontoInvalido.ToString());
            return respuesta;
        }
        #endregion

        #region Respuesta Pagos TDC externa mismocliente

        /// <summary>
        /// Returns success with a fixed 36-character string in field 48, not length-prefixed.
        /// </summary>
        public static Iso8583Message RespuestaPagosTDCExternaMismoclienteExitoso(Iso8583Message Mensaje)
        {
            Iso8583Message respuesta = new Iso8583Message();

            string codRes = "123456789012345678901234567890123456";
            respuesta.Fields.Add(TipoCampo.Field39Respuesta, CodigoRespuesta.RespuestaExitosa.ToString());
            respuesta.Fields.Add(TipoCampo.Field48Productos, codRes);


            return respuesta;
        }

        /// <summary>
        /// Answers with code 14 only.
        /// </summary>
        public static Iso8583Message RespuestaPagosTDCExternaMismoClienteFallido(Iso8583Message Mensaje)
        {
            Iso8583Message respuesta = new Iso8583Message();

            respuesta.Fields.Add(TipoCampo.Field39Respuesta, CodigoRespuesta.TDDinvalida.ToString());
            return respuesta;
        }
        #endregion

        #region Respuesta Pagos TDC externa distinto cliente
        /// <summary>
        /// This success builder puts its fixed 24-character string in field 44 rather than field
        /// 48.
        /// </summary>
        public static Iso8583Message RespuestaPagosTDCExternaDistintoClienteExitoso(Iso8583Message Mensaje)
        {
            Iso8583Message respuesta = new Iso8583Message();

            string codRes = "123456789012345678901234";
            respuesta.Fields.Add(TipoCampo.Field39Respuesta, CodigoRespuesta.RespuestaExitosa.ToString());
            respuesta.Fields.Add(TipoCampo.Field44InfoNombre, codRes);


            return respuesta;
        }

        /// <summary>
        /// Answers with code 79 only.
        /// </summary>
        public static Iso8583Message RespuestaPagosTDCExternaDistintoClienteFallido(Iso8583Message Mensaje)
        {
            Iso8583Message respuesta = new Iso8583Message();

            respuesta.Fields.Add(TipoCampo.Field39Respuesta, CodigoRespuesta.DocumentoIdentidadInvalido.ToString());
            return respuesta;
        }
        #endregion


        #region Respuesta Transferencia Interna Mismo Cliente
        /// <summary>
        /// Returns success with a fixed 48-character string in field 48, not length-prefixed.
        /// </summary>
        public static Iso8583Message RespuestaTransferenciaInternaMismoClienteExitoso(Iso8583Message Mensaje)
        {
            Iso8583Message respuesta = new Iso8583Message();

            string concepto = "123456789012345678901234567890123456789012345678";
            respuesta.Fields.Add(TipoCampo.Field39Respuesta, CodigoRespuesta.RespuestaExitosa.ToString());
            respuesta.Fields.Add(TipoCampo.Field48Productos, concepto);
            

            return respuesta;
        }

        /// <summary>
        /// Answers with code 76 only.
        /// </summary>
        public static Iso8583Message RespuestaTransferenciaInternaMismoClienteFallido(Iso8583Message Mensaje)
        {
            Iso8583Message respuesta = new Iso8583Message();

            int codRes = CodigoRespuesta.Cuenta1invalida;
            respuesta.Fields.Add(TipoCampo.Field39Respuesta, codRes.ToString());


            return respuesta;
        }
        #endregion


        #region Respuesta Transferencia Interna Distinto Cliente
        /// <summary>
        /// Returns success with a fixed 24-character string in field 48. The request is not read.
        /// </summary>
        public static Iso8583Message RespuestaTransferenciaInternaDistintoClienteExitoso(Iso8583Message Mensaje)
        {
            Iso8583Message respuesta = new Iso8583Message();

            string concepto = "123456789012345678901234";
            respuesta.Fields.Add(TipoCampo.Field39Respuesta, CodigoRespuesta.RespuestaExitosa.ToString());
            respuesta.Fields.Add(TipoCampo.Field48Productos, concepto);


            return respuesta;
        }

        /// <summary>
        /// Answers with code 76, the same code as the internal same-client failure.
        /// </summary>
        public static Iso8583Message RespuestaTransferenciaInternaDistintoClienteFallido(Iso8583Message Mensaje)
        {
            Iso8583Message respuesta = new Iso8583Message();

            int codRes = CodigoRespuesta.Cuenta1invalida;
            respuesta.Fields.Add(TipoCampo.Field39Respuesta, codRes.ToString());


            return respuesta;
        }
        #endregion

        #region Respuesta Transferencia Externa Mismo Cliente
        /// <summary>
        /// Returns success with a fixed 36-character string in field 48, not length-prefixed.
        /// </summary>
        public static Iso8583Message RespuestaTransferenciaExternaMismoClienteExistoso(Iso8583Message Mensaje)
        {
            Iso8583Message respuesta = new Iso8583Message();

            string codRes = "123456789012345678901234567890123456";
            respuesta.Fields.Add(TipoCampo.Field39Respuesta, CodigoRespuesta.RespuestaExitosa.ToString());
            respuesta.Fields.Add(TipoCampo.Field48Productos, codRes);


            return respuesta;
        }

        /// <summary>
        /// Answers with code 13 only.
        /// </summary>
        public static Iso8583Message RespuestaTransferenciaExternaMismoClienteFallido(Iso8583Message Mensaje)
        {
            Iso8583Message respuesta = new Iso8583Message();

            respuesta.Fields.Add(TipoCampo.Field39Respuesta, CodigoRespuesta.MontoInvalido.ToString());
            return respuesta;
        }
        #endregion

        #region Respuesta Transferencia Externa Distinto Cliente
        /// <summary>
        /// Returns success with a fixed 24-character string in field 48.
        /// </summary>
        public static Iso8583Message RespuestaTransferenciaExternaDistintoClienteExitoso(Iso8583Message Mensaje)
        {
            Iso8583Message respuesta = new Iso8583Message();

            string codRes = "123456789012345678901234";
            respuesta.Fields.Add(TipoCampo.Field39Respuesta, CodigoRespuesta.RespuestaExitosa.ToString());
            respuesta.Fields.Add(TipoCampo.Field48Productos, codRes);


            return respuesta;
        }

        /// <summary>
        /// Answers with code 79 only.
        /// </summary>
        public static Iso8583Message RespuestaTransferenciaExternaDistintoClienteFallido(Iso8583Message Mensaje)
        {
            Iso8583Message respuesta = new Iso8583Message();

            respuesta.Fields.Add(TipoCampo.Field39Respuesta, CodigoRespuesta.DocumentoIdentidadInvalido.ToString());
            return respuesta;
        }
        #endregion

        #region Respuesta del proceso de Consulta Movimientos de la Cuenta a la vista
        /// <summary>
        /// Reads the card number (field 2), the account (field 102) and a date range (fields 76 and
        /// 77). It returns every matching movement, newest first, as one length-prefixed string in
        /// field 48, and puts "00" in field 25.
        /// </summary>
        public static Iso8583Message RespuestaConsultaMovCuentasVistaExitoso(Iso8583Message Mensaje)
        {
            Iso8583Message respuesta = new Iso8583Message();
            //Recibir parametros
            String numeroTarjetaDebito = Mensaje.Fields[TipoCampo.Field2NumeroTarjetaDebito].ToString();
            String numeroCuenta = Mensaje.Fields[TipoCampo.Field102CtaConsultar].ToString();
            String fechaDesde = Mensaje.Fields[TipoCampo.Field76FechaDesde].ToString();
            String fechaHasta= Mensaje.Fields[TipoCampo.Field77FechaHasta].ToString();
            // Setting FullDateTimePattern lets the "F" specifier parse six-digit yyMMdd text. Any
            // other shape makes ParseExact throw FormatException before the database is opened.
            DateTimeFormatInfo proveedorFE = new DateTimeFormatInfo();
            proveedorFE.FullDateTimePattern = "yyMMdd";
            DateTime fechaDesdePasada;
            fechaDesdePasada = DateTime.ParseExact(fechaDesde, "F", proveedorFE);
            DateTime fechaHastaPasada = DateTime.ParseExact(fechaHasta, "F", proveedorFE);
            using SqlConnection cxn = new SqlConnection("Data Source=db-server.example;Initial Catalog=ProductosLorreRo;" +
                                  "User ID=<user>;Password=<password>");
            cxn.Open();
            // Both date bounds are inclusive and rows are sorted by Fecha descending, so the
            // joined text starts with the latest movement.
            string strQuery = "SELECT strMovimientos FROM MOVIMIENTOS WHERE "+
                "tarjetadebito = @tarjetaDebito "+
                "and NumCuenta=@nroProducto and Fecha <= @fechaHasta and Fecha >= @fechaDesde order by Fecha DESC";
            using SqlCommand command = cxn.CreateCommand();

            SqlParameter parametro1 = new SqlParameter("@tarjetaDebito", numeroTarjetaDebito);
            SqlParameter parametro2 = new SqlParameter("@nroProducto", numeroCuenta);
            SqlParameter parametro3 = new SqlParameter("@fechaDesde", fechaDesdePasada);
            SqlParameter parametro4 = new SqlParameter("@fechaHasta", fechaHastaPasada);

            command.Parameters.Add(parametro1);
            command.Parameters.Add(parametro2);
            command.Parameters.Add(parametro3);
            command.Parameters.Add(parametro4);
            command.CommandText = strQuery;

            string movimientos = "";
            using SqlDataReader rdr = command.ExecuteReader();
            StringBuilder texto = new StringBuilder();
            // Rows are appended with no separator, so the receiver sees one run of text whose row
            // boundaries are not marked.
            while (rdr.Read())
            {
                texto.Append(rdr.GetString(0));
            }
            movimientos = texto.ToString();
            cxn.Close();
            // The "000" format pads the length to three digits: 42 gives "042" and an empty result
            // gives "000". Text of 1000 or more characters prints all its digits, which makes the
            // prefix longer than three.
            String largo = movimientos.Length.ToString("000");
            String indicadorRespuesta = "00";
            largo = largo + movimientos;
            respuesta.Fields.Add(TipoCampo.Field39Respuesta, CodigoRespuesta.RespuestaExitosa.ToString());
            respuesta.Fields.Add(TipoCampo.Field48Productos, largo);
            respuesta.Fields.Add(TipoCampo.Field25IndicadorRespuesta, indicadorRespuesta);
            return respuesta;
        }

        /// <summary>
        /// Shared by both movement codes and answers with code 79 only.
        /// </summary>
        public static Iso8583Message RespuestaConsultaMovCuentasVistaFallido(Iso8583Message Mensaje)
        {
            Iso8583Message respuesta = new Iso8583Message();

            respuesta.Fields.Add(TipoCampo.Field39Respuesta, CodigoRespuesta.DocumentoIdentidadInvalido.ToString());
            return respuesta;
        }
        #endregion

        #endregion
    }
}
