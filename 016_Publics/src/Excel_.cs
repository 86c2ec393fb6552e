/*
 * Runs SQL text against an Access database through the Jet OLE DB provider, and each method builds
 * its own connection from GetConn, so calls share no connection. ExecSql and GetScal open, run and
 * close inside the call. GetReader leaves the connection open and ties its closing to the returned
 * reader, so the caller must close that reader. GetTable lets the data adapter open and close the
 * connection.
 */
using System.Data;
using System.Data.SqlClient;
using System.Data.OleDb;
using System;

namespace Publics
{
    class Excel_
    {
        /// <summary>
        /// Data Source is a relative path, so it resolves against the process's current directory,
        /// which need not be the executable's folder.
        /// </summary>
        private string CONNECTOIN_STRING = "Provider = Microsoft.Jet.OLEDB.4.0;Data Source=bin/MyData1.mdb;Jet OLEDB:Database Password=<DATABASE_PASSWORD>"; //连接字符串

        /// <summary>
        /// 获取数据库连接
        /// </summary>
        /// <returns></returns>
        public OleDbConnection GetConn()
        {
            return new OleDbConnection(CONNECTOIN_STRING);
        }

        /// <summary>
        /// 执行数据库增删改
        /// </summary>
        /// <param name="sql"></param>
        /// <returns></returns>
        public int ExecSql(string sql)
        {
            int rowAffected = 0;

            OleDbConnection con = this.GetConn();
            try
            {
                con.Open();
                OleDbCommand cmd = new OleDbCommand(sql, con);
                rowAffected = cmd.ExecuteNonQuery();
            }
            catch (Exception ex)
            {
                throw ex;
            }
            finally
            {
                // The finally block runs whether or not Open or ExecuteNonQuery threw, so the
                // connection is released on both paths.
                if (con.State != ConnectionState.Closed)
                {
                    con.Close();
                }
            }
            return rowAffected;
        }

        /// <summary>
        /// 执行查询语句,获取只读查询结果集
        /// </summary>
        /// <param name="sql"></param>
        /// <returns></returns>
        public OleDbDataReader GetReader(string sql)
        {
            OleDbDataReader reader = null;

            OleDbConnection conn = this.GetConn();
            conn.Open();

            OleDbCommand cmd = new OleDbCommand(sql, conn);
            // CloseConnection makes closing the reader close conn as well; nothing here closes it,
            // so the connection stays open until the caller closes or disposes the reader.
            reader = cmd.ExecuteReader(CommandBehavior.CloseConnection);

            return reader;
        }

        /// <summary>
        /// 获取DataTbale
        /// </summary>
        /// <param name="sql"></param>
        /// <returns></returns>
        public DataTable GetTable(string sql)
        {
            DataSet ds = new DataSet();
            OleDbConnection conn = this.GetConn();

            OleDbDataAdapter adapter = new OleDbDataAdapter(sql, conn);
            // Fill opens the closed connection itself and closes it again afterwards, so no
            // explicit Open or Close is needed.
            adapter.Fill(ds);

            // Only the first table that Fill created is returned.
            return ds.Tables[0];
        }

        /// <summary>
        /// 获取sql查询结果的第一行第一列的值
        /// </summary>
        /// <param name="sql"></param>
        /// <returns></returns>
        public object GetScal(string sql)
        {
            object rtn = null;

            OleDbConnection conn = this.GetConn();
            try
            {
                conn.Open();
                OleDbCommand cmd = new OleDbCommand(sql, conn);
                // ExecuteScalar gives null when the query returns no rows and DBNull.Value when
                // the first cell is NULL, so callers may need to check for both.
                rtn = cmd.ExecuteScalar();
            }
            catch (Exception ex)
            {
                throw ex;
            }
            finally
            {
                conn.Close();
            }
            return rtn;
        }
    }
}
