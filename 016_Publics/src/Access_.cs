/*
 * Wraps an OLE DB connection string (by default a Jet database file in UserData under the
 * application's startup folder) and runs SQL text against it. Every call gets a fresh connection
 * from GetConn, so no connection is held between calls. ExecSql, GetScal and GetValue open and
 * close the connection within the call. GetReader leaves its connection open and ties it to the
 * returned reader. GetTable lets the data adapter manage the connection.
 */
using System;
using System.Data;
using System.Data.OleDb; //必要命名空间
using System.Data.SqlClient;
using System.Windows.Forms;

namespace Publics
{
    /// <summary>
    /// 本Access类库封装了用C#连接Access的常用方法
    /// </summary>
    public class Access_
    {
        //连接字符串,连接到当前目录下的UserData\SetData.mdb
        private string CONNECTOIN_STRING;

        //空构造函数
        public Access_()
        {
            //默认的连接字符串
            CONNECTOIN_STRING = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source="
            + Application.StartupPath + @"\UserData\SetData.mdb";
        }

        //带参数的构造函数,connectoin连接字符串
        public Access_(string connectoin)
        {
            //传入连接字符串
            CONNECTOIN_STRING = connectoin;
        }

        //得到连接对象
        public OleDbConnection GetConn()
        {
            // Each call returns a new, unopened connection; the caller must open and close it.
            return new OleDbConnection(CONNECTOIN_STRING);
        }

        //增删改的统一方法
        public int ExecSql(string sql)
        {
            // Stays 0 if ExecuteNonQuery is never reached; otherwise it holds the number of rows
            // the statement affected.
            int i = 0;
            //得到连接
            OleDbConnection conn = GetConn();
            try
            {
                //获得要操作的命令
                conn.Open();
                OleDbCommand cmd = new OleDbCommand(sql, conn);
                i = cmd.ExecuteNonQuery();
            }
            catch (Exception e)
            {
                // The exception reaches the caller only after the finally block has closed the
                // connection.
                throw e;
            }
            finally
            {
                // A connection whose Open failed never left the Closed state, so it is skipped
                // here.
                if (conn.State != ConnectionState.Closed)
                {
                    conn.Close();
                }
            }
            return i;
        }

        //得到只读的DataReader
        public OleDbDataReader GetReader(string sql)
        {
            OleDbDataReader reader = null;
            OleDbConnection conn = GetConn();
            //获得要操作的命令
            conn.Open();
            OleDbCommand cmd = new OleDbCommand(sql, conn);
            //关闭连接,传递枚数reader对象读完数据时连接DataReader对象的便会传递给reader
            reader = cmd.ExecuteReader(CommandBehavior.CloseConnection);
            return reader;
        }

        //得到表格
        public DataTable GetTable(string sql)
        {
            DataSet ds = new DataSet();
            //得到连接
            OleDbConnection conn = GetConn();
            OleDbDataAdapter da = new OleDbDataAdapter(sql, conn);
            // Fill opens a closed connection itself and closes it again afterwards. Tables[0] is
            // the first result set the query returns.
            da.Fill(ds);
            return ds.Tables[0];
        }

        //执行SQL语句,返回查询结果的第一行，第一列的对象
        public object GetScal(string sql)
        {
            object obj = null;
            //创立连接
            OleDbConnection conn = GetConn();
            try
            {
                //获得要操作的命令
                conn.Open();
                OleDbCommand cmd = new OleDbCommand(sql, conn);
                // Holds the first column of the first row, or null when the query yields no rows.
                obj = cmd.ExecuteScalar();
            }
            catch (Exception e)
            {
                throw e;
            }
            finally
            {
                //关闭连接
                conn.Close();
            }
            return obj;
        }

        public float GetValue(string sql)
        {
            float result = 0;
            OleDbConnection cn = GetConn();
            try
            {
                cn.Open();
                OleDbCommand cmd = new OleDbCommand(sql, cn);
                // The scalar is parsed from its string form, so 12.5 becomes 12.5f. A null result,
                // non-numeric text or any database error falls into the empty catch, and the
                // method then returns 0.
                result = float.Parse(cmd.ExecuteScalar().ToString());
            }
            catch
            {
            }
            finally
            {
                cn.Close();
            }
            return result;
        }
    }
}
