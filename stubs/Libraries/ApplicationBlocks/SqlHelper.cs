// Stands in for SqlHelper of Microsoft.ApplicationBlocks.Data, which no registry serves; written from its callers in
// 001-004, with the overloads they call. Against a real SQL Server it does the work through System.Data.SqlClient
// (parameters are attached, a Nothing slot skipped, output and return values read back on the caller's objects).
//
// It is also the plain stand-in for SQL Server itself, which cannot run here. A connection string
// "Data Source=stand-in;Initial Catalog=<folder>" answers from <folder>:
// - ExecuteDataset, FillDataset, ExecuteScalar read <folder>/<name>.xml, a DataSet saved with its schema
//   (DataSet.WriteXml(path, XmlWriteMode.WriteSchema)); <name>.<@mode value>.xml first when the call passes @mode.
//   <name> is the stored procedure, or for a text command the first table (or procedure) it names, without
//   schema and brackets; names are matched without regard to case (SQL Server's default collation). A command with
//   no answer file gets one empty table, as a database with the procedure and no rows answers, so ExecuteScalar
//   gives Nothing.
// - ExecuteNonQuery appends the command and its parameters to <folder>/executed.log and returns 1; ExecuteScalar
//   appends them too (the callers insert and update through it) before it answers.
// - ExecuteReader gives an empty reader: a SqlDataReader has no public constructor, so no rows can be handed out
//   through one; it is made through its internal constructor and reads no row.
// - The SqlTransaction overloads choose the stand-in by the transaction's connection string. No caller in 001-004
//   creates a SqlConnection or SqlTransaction that it hands to SqlHelper (the Security methods taking a transaction
//   have no caller), and SqlConnection.Open cannot open the stand-in, so nothing else is needed for that case.
// Output parameters keep the values they had: the stand-in makes no value up.
using System;
using System.Data;
using System.Data.SqlClient;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Text;
using System.Text.RegularExpressions;

namespace Microsoft.ApplicationBlocks.Data
{
    public sealed class SqlHelper
    {
        private SqlHelper() { }

        public static int ExecuteNonQuery(string connectionString, CommandType commandType, string commandText, params SqlParameter[] commandParameters)
        {
            string folder = StandInFolder(connectionString);
            if (folder != null) return Log(folder, commandType, commandText, commandParameters);
            using (var cn = new SqlConnection(connectionString))
            {
                cn.Open();
                return ExecuteNonQuery(cn, null, commandType, commandText, commandParameters);
            }
        }

        public static int ExecuteNonQuery(SqlTransaction transaction, CommandType commandType, string commandText, params SqlParameter[] commandParameters)
        {
            string folder = StandInFolder(transaction.Connection?.ConnectionString);
            if (folder != null) return Log(folder, commandType, commandText, commandParameters);
            return ExecuteNonQuery(transaction.Connection, transaction, commandType, commandText, commandParameters);
        }

        public static DataSet ExecuteDataset(string connectionString, CommandType commandType, string commandText, params SqlParameter[] commandParameters)
        {
            string folder = StandInFolder(connectionString);
            if (folder != null)
            {
                // Named as a server's answer is: NewDataSet with Table, Table1, ...
                DataSet answer = Answer(folder, commandType, commandText, commandParameters);
                answer.DataSetName = "NewDataSet";
                for (int i = 0; i < answer.Tables.Count; i++) answer.Tables[i].TableName = i == 0 ? "Table" : "Table" + i;
                return answer;
            }
            var ds = new DataSet();
            using (var cn = new SqlConnection(connectionString))
            {
                cn.Open();
                using (SqlCommand cmd = Command(cn, null, commandType, commandText, commandParameters))
                {
                    new SqlDataAdapter(cmd).Fill(ds);
                    cmd.Parameters.Clear();
                }
            }
            return ds;
        }

        public static object ExecuteScalar(string connectionString, CommandType commandType, string commandText, params SqlParameter[] commandParameters)
        {
            string folder = StandInFolder(connectionString);
            if (folder != null) return Scalar(folder, commandType, commandText, commandParameters);
            using (var cn = new SqlConnection(connectionString))
            {
                cn.Open();
                return ExecuteScalar(cn, null, commandType, commandText, commandParameters);
            }
        }

        public static object ExecuteScalar(SqlTransaction transaction, CommandType commandType, string commandText, params SqlParameter[] commandParameters)
        {
            string folder = StandInFolder(transaction.Connection?.ConnectionString);
            if (folder != null) return Scalar(folder, commandType, commandText, commandParameters);
            return ExecuteScalar(transaction.Connection, transaction, commandType, commandText, commandParameters);
        }

        public static SqlDataReader ExecuteReader(string connectionString, CommandType commandType, string commandText, params SqlParameter[] commandParameters)
        {
            if (StandInFolder(connectionString) != null)
            {
                ConstructorInfo ctor = typeof(SqlDataReader).GetConstructor(BindingFlags.Instance | BindingFlags.NonPublic, null,
                    new[] { typeof(SqlCommand), typeof(CommandBehavior) }, null);
                return (SqlDataReader)ctor.Invoke(new object[] { new SqlCommand(commandText), CommandBehavior.Default });
            }
            var cn = new SqlConnection(connectionString);
            try
            {
                cn.Open();
                SqlCommand cmd = Command(cn, null, commandType, commandText, commandParameters);
                SqlDataReader reader = cmd.ExecuteReader(CommandBehavior.CloseConnection);
                // Output and return values arrive when the reader closes, so such parameters stay on the command.
                if (cmd.Parameters.Cast<SqlParameter>().All(p => p.Direction == ParameterDirection.Input)) cmd.Parameters.Clear();
                return reader;
            }
            catch
            {
                cn.Close();
                throw;
            }
        }

        public static void FillDataset(string connectionString, CommandType commandType, string commandText, DataSet dataSet, params string[] tableNames)
        {
            string folder = StandInFolder(connectionString);
            if (folder != null)
            {
                DataSet answer = Answer(folder, commandType, commandText, null);
                if (answer.Tables.Count > 0) dataSet.Load(answer.CreateDataReader(), LoadOption.OverwriteChanges, tableNames);
                return;
            }
            using (var cn = new SqlConnection(connectionString))
            {
                cn.Open();
                using (SqlCommand cmd = Command(cn, null, commandType, commandText, null))
                {
                    var adapter = new SqlDataAdapter(cmd);
                    for (int i = 0; i < tableNames.Length; i++)
                        adapter.TableMappings.Add(i == 0 ? "Table" : "Table" + i, tableNames[i]);
                    adapter.Fill(dataSet);
                }
            }
        }

        private static int ExecuteNonQuery(SqlConnection cn, SqlTransaction transaction, CommandType commandType, string commandText, SqlParameter[] commandParameters)
        {
            using (SqlCommand cmd = Command(cn, transaction, commandType, commandText, commandParameters))
            {
                int rows = cmd.ExecuteNonQuery();
                cmd.Parameters.Clear();
                return rows;
            }
        }

        private static object ExecuteScalar(SqlConnection cn, SqlTransaction transaction, CommandType commandType, string commandText, SqlParameter[] commandParameters)
        {
            using (SqlCommand cmd = Command(cn, transaction, commandType, commandText, commandParameters))
            {
                object value = cmd.ExecuteScalar();
                cmd.Parameters.Clear();
                return value;
            }
        }

        private static SqlCommand Command(SqlConnection cn, SqlTransaction transaction, CommandType commandType, string commandText, SqlParameter[] commandParameters)
        {
            var cmd = new SqlCommand(commandText, cn, transaction) { CommandType = commandType };
            foreach (SqlParameter p in Given(commandParameters))
            {
                // A null input value is sent as NULL.
                if (p.Value == null && (p.Direction == ParameterDirection.Input || p.Direction == ParameterDirection.InputOutput))
                    p.Value = DBNull.Value;
                cmd.Parameters.Add(p);
            }
            return cmd;
        }

        private static SqlParameter[] Given(SqlParameter[] commandParameters)
        {
            return commandParameters == null ? new SqlParameter[0] : commandParameters.Where(p => p != null).ToArray();
        }

        // The stand-in's folder when the connection string names Data Source=stand-in, else null.
        private static string StandInFolder(string connectionString)
        {
            if (string.IsNullOrEmpty(connectionString)) return null;
            var builder = new SqlConnectionStringBuilder(connectionString);
            return string.Equals(builder.DataSource, "stand-in", StringComparison.OrdinalIgnoreCase) ? builder.InitialCatalog : null;
        }

        private static DataSet Answer(string folder, CommandType commandType, string commandText, SqlParameter[] commandParameters)
        {
            var ds = new DataSet();
            string name = AnswerName(commandType, commandText);
            SqlParameter mode = Given(commandParameters).FirstOrDefault(p => string.Equals(p.ParameterName, "@mode", StringComparison.OrdinalIgnoreCase));
            string file = name == null ? null
                : mode != null && mode.Value != null && mode.Value != DBNull.Value ? AnswerFile(folder, name + "." + mode.Value) ?? AnswerFile(folder, name)
                : AnswerFile(folder, name);
            if (file != null) ds.ReadXml(file, XmlReadMode.ReadSchema);
            else ds.Tables.Add();
            return ds;
        }

        // <folder>/<name>.xml found without regard to case, as SQL Server's default collation finds names; else null.
        private static string AnswerFile(string folder, string name)
        {
            if (!Directory.Exists(folder)) return null;
            return Directory.EnumerateFiles(folder, "*.xml").FirstOrDefault(f => string.Equals(Path.GetFileName(f), name + ".xml", StringComparison.OrdinalIgnoreCase));
        }

        private static readonly Regex NamedObject = new Regex(@"^\s*(?<name>[\w\[\]\.]+)\s*;?\s*$|\b(from|into|update|join|exec|execute)\s+(?<name>[\w\[\]\.]+)",
            RegexOptions.IgnoreCase);

        private static string AnswerName(CommandType commandType, string commandText)
        {
            string name = commandText;
            if (commandType == CommandType.Text)
            {
                Match m = NamedObject.Match(commandText ?? "");
                if (!m.Success) return null;
                name = m.Groups["name"].Value;
            }
            name = name.Trim().Replace("[", "").Replace("]", "");
            return name.Substring(name.LastIndexOf('.') + 1);
        }

        // The callers run inserts and updates through ExecuteScalar too, so the call is logged before it is answered.
        private static object Scalar(string folder, CommandType commandType, string commandText, SqlParameter[] commandParameters)
        {
            Log(folder, commandType, commandText, commandParameters);
            DataSet ds = Answer(folder, commandType, commandText, commandParameters);
            return ds.Tables.Count > 0 && ds.Tables[0].Rows.Count > 0 && ds.Tables[0].Columns.Count > 0 ? ds.Tables[0].Rows[0][0] : null;
        }

        private static int Log(string folder, CommandType commandType, string commandText, SqlParameter[] commandParameters)
        {
            var line = new StringBuilder(commandType + " " + Regex.Replace(commandText ?? "", @"\s+", " ").Trim());
            foreach (SqlParameter p in Given(commandParameters))
                line.Append(" " + p.ParameterName + "=" + (p.Value == null || p.Value == DBNull.Value ? "NULL" : Convert.ToString(p.Value, System.Globalization.CultureInfo.InvariantCulture)));
            Directory.CreateDirectory(folder);
            File.AppendAllText(Path.Combine(folder, "executed.log"), line + Environment.NewLine);
            return 1;
        }
    }
}
