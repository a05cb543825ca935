using System;
using System.Data;
using System.Data.SqlClient;
using System.Drawing;
using System.Windows.Forms;

namespace User
{
    // What the twin forms (records and storage, their history and activity windows) share: one page of
    // 25 rows of the current pattern from a paging procedure, the page count, a search of the chosen
    // columns, and the history rows coloured by status.
    internal static class PagedData
    {
        //One page of a grid from a paging procedure (@PageNum, @PageSize, @patternid[, @filter date])
        public static void Fill(SqlConnection cs, string proc, string pageText, SqlDataAdapter da, DataSet ds, string table, object date = null)
        {
            SqlCommand cmd = Command(cs, proc, date == null ? null : "@filter", date);
            SqlParameter pageNumParam = new SqlParameter("@PageNum", SqlDbType.Int);
            pageNumParam.Direction = ParameterDirection.InputOutput;
            pageNumParam.Value = pageText;
            cmd.Parameters.Insert(0, pageNumParam);
            da.SelectCommand = cmd;
            ds.Clear();
            da.Fill(ds, table);
        }

        //Number of the last page, from a counting procedure (@PageSize, @patternid[, a date])
        public static string Count(SqlConnection cs, string proc, string filterName = null, object filterValue = null)
        {
            SqlCommand cmd = Command(cs, proc, filterName, filterValue);
            cs.Open();
            string n = cmd.ExecuteScalar().ToString();
            cs.Close();
            return n;
        }

        private static SqlCommand Command(SqlConnection cs, string proc, string filterName, object filterValue)
        {
            SqlCommand cmd = new SqlCommand(proc, cs);
            cmd.CommandType = CommandType.StoredProcedure;
            SqlParameter pageSizeParam = new SqlParameter("@PageSize", SqlDbType.Int);
            SqlParameter patternidParam = new SqlParameter("@patternid", SqlDbType.NVarChar, -1);
            pageSizeParam.Direction = ParameterDirection.InputOutput;
            patternidParam.Direction = ParameterDirection.InputOutput;
            pageSizeParam.Value = "25";
            patternidParam.Value = ApplicationData.getInstance().Pattern3;
            cmd.Parameters.Add(pageSizeParam);
            cmd.Parameters.Add(patternidParam);
            if (filterName != null)
            {
                SqlParameter f = new SqlParameter(filterName, SqlDbType.Date);
                f.Direction = ParameterDirection.InputOutput;
                f.Value = filterValue;
                cmd.Parameters.Add(f);
            }
            return cmd;
        }
    
        //Search the chosen columns of a table for the text, one page of 25 rows; returns the last page number
        public static string Search(SqlConnection cs, string table, string[] columns, CheckBox[] chosen, string text, string pageText, SqlDataAdapter da, DataSet ds)
        {
            string pattern = ApplicationData.getInstance().Pattern3;
            string where = "";
            for (int i = 0; i < columns.Length; i++)
                if (chosen[i].Checked)
                    where += (where == "" ? "" : " OR ") + "CAST(" + columns[i] + " AS nvarchar(max)) LIKE @filter";
            if (where == "")
                foreach (string c in columns)
                    where += (where == "" ? "" : " OR ") + "CAST(" + c + " AS nvarchar(max)) LIKE @filter";

            SqlCommand cmd = new SqlCommand("SELECT * FROM " + table + " WHERE PatternID = @patternid AND (" + where + ") ORDER BY ID", cs);
            cmd.Parameters.Add("@patternid", SqlDbType.NVarChar, -1).Value = pattern;
            cmd.Parameters.Add("@filter", SqlDbType.NVarChar, -1).Value = "%" + text + "%";
            int pageNum;
            if (!int.TryParse(pageText, out pageNum) || pageNum < 1)
                pageNum = 1;
            da.SelectCommand = cmd;
            ds.Clear();
            da.Fill(ds, (pageNum - 1) * 25, 25, table);

            SqlCommand cmdc = new SqlCommand("SELECT COUNT(*) FROM " + table + " WHERE PatternID = @patternid AND (" + where + ")", cs);
            cmdc.Parameters.Add("@patternid", SqlDbType.NVarChar, -1).Value = pattern;
            cmdc.Parameters.Add("@filter", SqlDbType.NVarChar, -1).Value = "%" + text + "%";
            cs.Open();
            int n = Convert.ToInt32(cmdc.ExecuteScalar());
            cs.Close();
            return n == 0 ? "1" : ((n + 24) / 25).ToString();
        }

        //Color the history rows by status
        public static void Paint(DataGridView dg1)
        {
            if (dg1.Columns["Status"] == null)
                return;
            foreach (DataGridViewRow row in dg1.Rows)
            {
                string s = Convert.ToString(row.Cells["Status"].Value);
                if (s == "OPEN")
                    row.DefaultCellStyle.BackColor = Color.MistyRose;
                else if (s == "INFO")
                    row.DefaultCellStyle.BackColor = Color.LightYellow;
                else
                    row.DefaultCellStyle.BackColor = Color.White;
            }
        }
    }
}
