/*
 * Paged, filtered member search on DataDetails for the current pattern, plus the labels for the
 * last page number and the member count.
 */
using System;
using System.Data;
using System.Data.SqlClient;
using System.Linq;
using System.Windows.Forms;

namespace User
{
    public partial class DataActivity : Form
    {
        /// <summary>
        /// Column names that filtering() accepts in member1. The check keeps the column name
        /// spliced into the SQL to one of these.
        /// </summary>
        private static readonly string[] memberColumns = { "Company", "Department", "Office", "Username", "Password", "FirstName", "LastName", "Bussines", "HomePhone", "CellPhone", "OtherPhone", "Email", "Birthday", "HomeAddress", "Date", "Time", "DataBaseUser", "Remark", "Collumn1", "Collumn2", "Collumn3", "Collumn4", "Collumn5", "Collumn6", "Collumn7", "Collumn8", "Collumn9", "Collumn10", "Collumn11", "Collumn12", "Collumn13", "Collumn14", "Collumn15", "Collumn16", "Collumn17", "Collumn18", "Collumn19", "Collumn20" };

        //Get the last page number
        private void count()
        {
            // Shows the text that PagedData.Count returns for Count_proc as the last page number.
            nlast.Text = PagedData.Count(cs, "Count_proc");
        }

        //Number of members shown
        private void records()
        {
            // DataBS.Count counts only the rows that pass DataBS's filter.
            label1.Text = DataBS.Count.ToString();
        }

        //Members whose display column holds the filter text, page by page (25 rows)
        private void filtering()
        {
            if (!memberColumns.Contains(member1.Text))
                return;
            // CAST makes columns of any type match as text. The filter is wrapped in %, so it
            // matches anywhere: "55" finds "0155".
            string where = "PatternID = @patternid AND CAST(" + member1.Text + " AS nvarchar(max)) LIKE @filter";
            SqlCommand cmd = new SqlCommand("SELECT * FROM DataDetails WHERE " + where + " ORDER BY ID", cs);
            cmd.Parameters.Add("@patternid", SqlDbType.NVarChar, -1).Value = maindata.Pattern3;
            cmd.Parameters.Add("@filter", SqlDbType.NVarChar, -1).Value = "%" + filter.Text + "%";
            int pageNum;
            // Page text that is not a positive integer means page 1.
            if (!int.TryParse(page.Text, out pageNum) || pageNum < 1)
                pageNum = 1;
            daData.SelectCommand = cmd;
            dsData.Clear();
            // Skips (page − 1) × 25 rows in ID order, so page 3 starts at row 51. A page past the
            // last one gives an empty table.
            daData.Fill(dsData, (pageNum - 1) * 25, 25, "DataDetails");
            DataBS.DataSource = dsData.Tables["DataDetails"];
            listmember.DataSource = DataBS;

            SqlCommand cmdc = new SqlCommand("SELECT COUNT(*) FROM DataDetails WHERE " + where, cs);
            cmdc.Parameters.Add("@patternid", SqlDbType.NVarChar, -1).Value = maindata.Pattern3;
            cmdc.Parameters.Add("@filter", SqlDbType.NVarChar, -1).Value = "%" + filter.Text + "%";
            cs.Open();
            int n = Convert.ToInt32(cmdc.ExecuteScalar());
            cs.Close();
            // Rounds up: 51 matches give (51+24)/25 = 3 pages and 50 give 2. No matches still
            // shows 1.
            nlast.Text = n == 0 ? "1" : ((n + 24) / 25).ToString();
            records();
        }
    }
}
