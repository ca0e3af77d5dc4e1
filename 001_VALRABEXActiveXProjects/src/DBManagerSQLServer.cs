using System;
using System.Windows.Forms;
using System.Data.SqlClient;
using System.Data.OleDb;
using System.Xml;


namespace VALRABEX.ActiveXProjects
{
    /// <summary>
    /// Class that's respond to access in a centralized way the data base and administrate the connection avoiding any errors and raising
    /// exeption messages when there is almost one.
    /// </summary>
    public class DBManagerSQLServer
    {
        #region Attributes
        //variable que almacena el cn de sql  que luego mandaremos retornar
        public SqlConnection cn;
        public SqlTransaction transaction;
        #endregion

        #region Constructors
        //constructor logicalsystem
        public DBManagerSQLServer()
        {
            cn = new SqlConnection();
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
        /// Abre una conexion con BD de sql 
        /// usando el string de conexion 
        /// establecido previamente
        /// </summary>
        public void OpenConecction()
        {
            // An empty or missing connection string only shows a message box and leaves the
            // connection closed, so any later Execute call will throw.
            if (String.IsNullOrEmpty(cn.ConnectionString) || cn.ConnectionString == string.Empty)
            {
                MessageBox.Show(@"You must set the connectionstring to the sqlconnection object.");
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
        public SqlDataReader ExecuteCommandRE(SqlCommand command)
        {

            // The command gets the connection but not the transaction; while BeginTrans is active
            // SqlClient rejects commands without command.Transaction set.
            command.Connection = cn;
            // The caller owns the reader and must close it before running another command on this
            // connection.
            return command.ExecuteReader();
        }

        /// <summary>
        /// Ejecuta un comando  
        /// que no retorne algun dato 
        /// </summary>
        /// <param name="command">Objecto command</param>
        public void ExecuteCommandNQ(SqlCommand command)
        {
            command.Connection = cn;
            // The affected row count is discarded.
            command.ExecuteNonQuery();
        }

        /// <summary>
        /// Ejecuta un comando
        /// con un tipo de retorno escalar
        /// </summary>
        /// <param name="command">Objeto command</param>
        public object ExecuteCommandSC(SqlCommand command)
        {
            command.Connection = cn;
            // ExecuteScalar returns null when there are no rows and DBNull when the first cell is
            // NULL.
            return command.ExecuteScalar();
        }

        /// <summary>
        /// Excecuta el comando que se mbada llamar  
        /// y retorna a mtraves de XML
        /// </summary>
        public void ExecuteCommandXMLReader(SqlCommand command,ref XmlReader results)
        {
            command.Connection = cn;
            // The query must return XML, for example with FOR XML, and the reader holds the
            // connection until it is closed.
            results = command.ExecuteXmlReader();
        }

        /// <summary>
        /// Funcion que inicia la transaccion para ejecutar y almacenar todos que 
        /// se hagan luego con el commit
        /// </summary>
        public void BeginTrans()
        {
            // Overwrites any earlier transaction reference; the connection must already be open.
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
