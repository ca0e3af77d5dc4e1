using System;
using System.Windows.Forms;
using System.Data.Odbc;

namespace VALRABEX.ActiveXProjects
{
    /// <summary>
    /// Wraps one ODBC connection and at most one open transaction; callers open, run commands, and
    /// close in that order.
    /// </summary>
    class DBManagerHanaServer
    {
        #region Attributes
        //variable que almacena el cn de hana  que luego mandaremos retornar
        public OdbcConnection cn;
        public OdbcTransaction transaction;
        #endregion

        #region Constructors
        //constructor logicalsystem
        public DBManagerHanaServer()
        {
            cn = new OdbcConnection();
        }
        #endregion

        #region Methods
        /// <summary>
        /// Establece la cadena de conexion a la instancia
        /// de la clase
        /// </summary>
        /// <param name="sconnectionstring">Cadeba de conexion.</param>
        public void SetConnectionString(string sconnectionstring)
        {
            cn.ConnectionString = sconnectionstring;
        }

        /// <summary>
        /// Abre una conexion con BD de sap hana 
        /// usando el string de conexion 
        /// establecido previamente
        /// </summary> 
        public void OpenConecction()
        {
            // An empty or missing connection string only shows a message box and leaves the
            // connection closed, so later commands on it will throw.
            if (String.IsNullOrEmpty(cn.ConnectionString) || cn.ConnectionString == string.Empty)
            {
                MessageBox.Show(@"You must set the connectionstring to the hana connection object.");
            }
            else
                cn.Open();
        }

        /// <summary>
        /// Cierra la conexion abierta con la bd correspondiente
        /// </summary>
        public void CloseConecction()
        {
            cn.Close();
        }

        /// <summary>
        /// Ejecuta un comando con un tipo de retorno
        /// DataReader
        /// </summary>
        /// <param name="command">Objecto Command</param>
        public OdbcDataReader ExecuteCommandRE(OdbcCommand command)
        {

            // Commands are bound to this connection but never to the transaction, so callers must
            // set command.Transaction themselves while BeginTrans is active.
            command.Connection = cn;
            // The connection stays busy until the returned reader is closed by the caller.
            return command.ExecuteReader();
        }

        /// <summary>
        /// Ejecuta un comando
        /// con un tipo de retorno escalar
        /// </summary>
        /// <param name="command">Objeto command</param>
        public object ExecuteCommandSC(OdbcCommand command)
        {
            command.Connection = cn;
            return command.ExecuteScalar();
        }

        /// <summary>
        /// Funcion que inicia la transaccion para ejecutar y almacenar todos que 
        /// se hagan luego con el commit
        /// </summary>
        public void BeginTrans()
        {
            // Replaces any earlier transaction reference; the connection must already be open.
            transaction = cn.BeginTransaction();
        }

        /// <summary>
        /// Funcion que almacena todo los datos exitosos que se ejecuten anteriormente
        /// luego de que se ejecute el  BeginTrans();
        /// </summary>
        public void Commit()
        {
            // Throws if BeginTrans was never called, since transaction is still null.
            transaction.Commit();
        }

        /// <summary>
        /// Funcion qque si tenemos alguna falla con
        /// la ejecucion del query no almacena nada de nada
        /// </summary>
        public void Rollback()
        {
            transaction.Rollback();
        }
        #endregion
    }
}
