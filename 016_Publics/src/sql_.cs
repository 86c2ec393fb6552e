/*
 * Runs SQL Server commands through a connection string built from four parts. Each call gets its
 * own connection from GetConn. ExecSql and GetScal close it in finally, GetTable leaves opening
 * and closing to the data adapter, and GetReader hands it over to the returned reader. BulkCopy
 * writes a DataTable to a named table.
 */
using System;
using System.Data;
using System.Data.SqlClient;

namespace Publics
{
    public class sql_
    {
        /// <summary>
        /// Set once by the constructor and read by every method.
        /// </summary>
        public string CONNECTOIN_STRING;

        /// <summary>
        /// arr must hold at least four entries, in order: server, database, user ID and password.
        /// </summary>
        public sql_(string[] arr)
        {
            CONNECTOIN_STRING = "";
            CONNECTOIN_STRING =
                "Data Source=" + arr[0]
                + ";Initial Catalog=" + arr[1]
                + ";User ID=" + arr[2]
                + ";Password=" + arr[3];
        }

        /// <summary>
        /// 连接字符串转换
        /// </summary>
        /// <returns></returns>
        public SqlConnection GetConn()
        {
            // A new, unopened connection on each call.
            SqlConnection connection = new SqlConnection(CONNECTOIN_STRING);
            return connection;
        }

        /// <summary>
        /// 执行SQL语句
        /// </summary>
        /// <param name="sql"></param>
        /// <returns></returns>
        public int ExecSql(string sql)
        {
            // Returns the count of affected rows from ExecuteNonQuery; any exception reaches the
            // caller after the connection is closed.
            int result = 0;
            System.Data.SqlClient.SqlConnection conn = this.GetConn();
            try
            {
                conn.Open();
                SqlCommand cmd = new SqlCommand(sql, conn);
                result = cmd.ExecuteNonQuery();
            }
            catch (Exception e)
            {
                throw e;
            }
            finally
            {
                if (conn.State != System.Data.ConnectionState.Closed)
                {
                    conn.Close();
                }
            }
            return result;
        }

        /// <summary>
        /// 执行SQL语句 返回读取器
        /// </summary>
        /// <param name="sql"></param>
        /// <returns></returns>
        public SqlDataReader GetReader(string sql)
        {
            // The connection is left open. With CloseConnection, closing the reader closes it too,
            // so the caller must close or dispose the reader.
            System.Data.SqlClient.SqlDataReader reader = null;
            System.Data.SqlClient.SqlConnection conn = this.GetConn();
            conn.Open();

            SqlCommand cmd = new SqlCommand(sql, conn);
            reader = cmd.ExecuteReader(CommandBehavior.CloseConnection);
            return reader;
        }

        /// <summary>
        /// 执行SQL语句 返回表
        /// </summary>
        /// <param name="sql"></param>
        /// <returns></returns>
        public DataTable GetTable(string sql)
        {
            // Fill opens and closes the connection itself; only the first result set is returned,
            // and a statement that yields none makes Tables[0] throw.
            DataSet ds = new DataSet();
            SqlConnection conn = this.GetConn();
            SqlDataAdapter SDA = new SqlDataAdapter(sql, conn);
            SDA.Fill(ds);
            return ds.Tables[0];
        }

        /// <summary>
        /// 执行SQL语句
        /// </summary>
        /// <param name="sql"></param>
        /// <returns></returns>
        public object GetScal(string sql)
        {
            // ExecuteScalar gives the first column of the first row, or null when there are no
            // rows.
            object result = null;
            System.Data.SqlClient.SqlConnection conn = this.GetConn();
            try
            {
                conn.Open();
                SqlCommand cmd = new SqlCommand(sql, conn);
                result = cmd.ExecuteScalar();
            }
            catch (Exception e)
            {
                throw e;
            }
            finally
            {
                conn.Close();
            }
            return result;
        }

        /// <summary>
        /// 批量大数据传入
        /// </summary>
        /// <param name="TableName"></param>
        /// <param name="dt"></param>
        public void BulkCopy(string TableName, DataTable dt)
        {
            // SqlBulkCopy opens its own connection from the string and sends rows in batches of
            // 100; by default, columns match by position.
            using(SqlBulkCopy bc = new SqlBulkCopy(CONNECTOIN_STRING))
            {
                bc.BatchSize = 100;
                bc.DestinationTableName = TableName;
                bc.WriteToServer(dt);
            }
        }

    }
}
