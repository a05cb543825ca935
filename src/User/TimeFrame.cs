/*
 * Shows a paged grid of records with FirstName, LastName, LoginDate, LoginTime, LogoutDate,
 * LogoutTime and IP columns, read through SQL Server stored procedures, with optional filters on
 * names, dates, times, IP and user name. Every reload follows one pattern: the page and size box
 * texts go into a stored-procedure call, dsData is cleared, daData fills its "TimeFrame" table,
 * DataBS binds that table to the grid, a second procedure's scalar result goes into the hidden
 * nlast box as the last page number, and records updates the row-count label. When none of the
 * twelve checkboxes is ticked, the unfiltered procedures are used; otherwise databsmultiple and
 * countmultiplefilter send all fourteen parameters, with each unticked filter sent as DBNull.
 * Every paging handler reads and writes the page, size and nlast boxes, so these boxes are the
 * form's shared state. The grid's context menu adds reload, print and XML export.
 */
using System;
using System.Drawing;
using System.Drawing.Printing;
using System.Data;
using System.Windows.Forms;
using System.Data.SqlClient;

namespace User
{
    public partial class TimeFrame : Form
    {
        /// <summary>
        /// Holds the single "TimeFrame" table that every reload clears and refills; Clear empties
        /// the rows but keeps the table and its columns, so DataBS can be pointed at the same table
        /// name each time.
        /// </summary>
        DataSet dsData = new DataSet();
        /// <summary>
        /// Built from Login.ip.Text when the form object is created, because field initializers run
        /// before the constructor body; the text is read once, so later changes to it do not reach
        /// this form. The connection stays closed between calls: Fill opens and closes it by
        /// itself, while each ExecuteScalar call opens and closes it explicitly.
        /// </summary>
        SqlConnection cs = new SqlConnection(Login.ip.Text);
        /// <summary>
        /// Shared by every load; its SelectCommand is replaced with a freshly built command before
        /// each Fill, so no parameters carry over from one request to the next.
        /// </summary>
        SqlDataAdapter daData = new SqlDataAdapter();
        /// <summary>
        /// Sits between the table and the grid; records reads its Count, which is the number of
        /// rows on the page just loaded.
        /// </summary>
        BindingSource DataBS = new BindingSource();
        /// <summary>
        /// Read only in export_Click, where its Amenu1 value names the exported table.
        /// </summary>
        private ApplicationData maindata = ApplicationData.getInstance();

        /// <summary>
        /// Static handles that TimeFrame_Load points at this form's listBox1, txtexport and size
        /// controls, so code outside the form can reach them; until Load runs, they point at the
        /// placeholder controls created here. Because they are static, a second open TimeFrame
        /// replaces the references set by the first.
        /// </summary>
        public static ListBox ltb = new ListBox();
        public static TextBox exp = new TextBox();
        public static ComboBox cmbsize = new ComboBox();


        public TimeFrame()
        {
            // Creates the designer controls; every handler below expects them to exist, so this
            // must run before Load.
            InitializeComponent();
        }

        /// <summary>
        /// Shows how many rows the current page holds, not the grand total; for example, a page
        /// size of 25 whose last page returns 7 rows shows "Count per page 7". Each reload path
        /// calls it last, after the grid is rebound.
        /// </summary>
        private void records()
        {
            label2.Text = "Count per page " + DataBS.Count;
        }
              private void TimeFrame_Load(object sender, EventArgs e)
        {
            // The page and size boxes are the only source of the paging parameters, so they are
            // set before any command reads them; setting size to "25" also runs size_TextChanged,
            // which leaves non-empty text alone.
            page.Text = "1";
            size.Text = "25";

            // Unfiltered page query; both parameters are typed Int but receive the box texts as
            // strings, which the provider converts when the command runs, so non-numeric text
            // fails at Fill.
            SqlCommand selectCmd = new SqlCommand("timeframe_proc", cs);
            selectCmd.CommandType = CommandType.StoredProcedure;

            SqlParameter pagenum = new SqlParameter("@PageNum", SqlDbType.Int);
            SqlParameter pagesize = new SqlParameter("@PageSize", SqlDbType.Int);
            pagenum.Direction = ParameterDirection.InputOutput;
            pagesize.Direction = ParameterDirection.InputOutput;

            pagenum.Value = page.Text;
            pagesize.Value = size.Text;
            selectCmd.Parameters.Add(pagenum);
            selectCmd.Parameters.Add(pagesize);

            daData.SelectCommand = selectCmd;

            // Clearing before Fill matters, because Fill appends rows to an existing table;
            // without it, the new page would be added below the old one.
            dsData.Clear();
            daData.Fill(dsData, "TimeFrame");

            // Binding after the fill lets the grid generate its columns from the table, and the
            // column lookups further down depend on those columns.
            DataBS.DataSource = dsData.Tables["TimeFrame"];
            dg.DataSource = DataBS;

            // The second procedure takes only the page size and returns one value, which the
            // paging handlers use as the last page number.
            SqlCommand selectCmd2 = new SqlCommand("Counttimeframe_proc", cs);
            selectCmd2.CommandType = CommandType.StoredProcedure;
            SqlParameter pagesize2 = new SqlParameter("@PageSize", SqlDbType.Int);
            pagesize2.Direction = ParameterDirection.InputOutput;
            pagesize2.Value = size.Text;
            selectCmd2.Parameters.Add(pagesize2);
            // Opened by hand because ExecuteScalar, unlike Fill, does not open a closed connection
            // itself.
            cs.Open();
            nlast.Text = selectCmd2.ExecuteScalar().ToString();
            cs.Close();

            // nfirst and nlast only carry paging bounds, listBox1 and txtexport only feed
            // printing, and btnGo appears only after the page box is clicked, so all of them start
            // hidden.
            nfirst.Hide();
            nlast.Hide();
            btnGo.Hide();
            listBox1.Hide();
            txtexport.Hide();

            // Published only here, after InitializeComponent has created the real controls.
            ltb = listBox1;
            exp = txtexport;
            cmbsize = size;

            // These lookups need RowNumber and ID columns in the procedure's result; the string
            // indexer returns null for a missing name, and setting Visible would then throw.
            // Hiding them also affects export, which copies only visible cells.
            dg.Columns["RowNumber"].Visible = false;
            dg.Columns["ID"].Visible = false;

            // The four time boxes start at midnight in hh:mm:ss form; each assignment runs its
            // TextChanged handler, which leaves an eight-character value ending in a digit
            // unchanged.
            logintime.Text = "00:00:00";
            logintime1.Text = "00:00:00";
            logouttime.Text = "00:00:00";
            logouttime1.Text = "00:00:00";
            records();
        }

        /// <summary>
        /// Counts pages for the current filter set by sending the same fourteen parameters as
        /// databsmultiple to a counting procedure and storing the scalar result in nlast. Callers
        /// run databsmultiple first and this second, so the grid and the last-page bound come from
        /// the same filter values.
        /// </summary>
        private void countmultiplefilter()
        {
            SqlCommand cmd = new SqlCommand("counttimeframemultiplefilter_proc", cs);
            cmd.CommandType = CommandType.StoredProcedure;

            SqlParameter pagesize = new SqlParameter("@PageSize", SqlDbType.Int);
            SqlParameter pagenum = new SqlParameter("@PageNum", SqlDbType.Int);
            // NVarChar with size -1 maps to nvarchar(max), so the text filters are not cut to a
            // fixed length.
            SqlParameter firstname1 = new SqlParameter("@firstname", SqlDbType.NVarChar, -1);
            SqlParameter lastname1 = new SqlParameter("@lastname", SqlDbType.NVarChar, -1);
            // The Date parameters take the pickers' DateTime values; the Time parameters further
            // down receive the hh:mm:ss text from the time boxes as strings.
            SqlParameter logindatefrom = new SqlParameter("@logindatefrom", SqlDbType.Date);
            SqlParameter logindateto = new SqlParameter("@logindateto", SqlDbType.Date);
            SqlParameter logoutdatefrom = new SqlParameter("@logoutdatefrom", SqlDbType.Date);
            SqlParameter logoutdateto = new SqlParameter("@logoutdateto", SqlDbType.Date);
            SqlParameter logintimefrom = new SqlParameter("@logintimefrom", SqlDbType.Time);
            SqlParameter logintimeto = new SqlParameter("@logintimeto", SqlDbType.Time);
            SqlParameter logouttimefrom = new SqlParameter("@logouttimefrom", SqlDbType.Time);
            SqlParameter logouttimeto = new SqlParameter("@logouttimeto", SqlDbType.Time);
            SqlParameter ip1 = new SqlParameter("@ip", SqlDbType.NVarChar, -1);
            SqlParameter username1 = new SqlParameter("@username", SqlDbType.NVarChar, -1);

            pagesize.Direction = ParameterDirection.InputOutput;
            pagenum.Direction = ParameterDirection.InputOutput;
            firstname1.Direction = ParameterDirection.InputOutput;
            lastname1.Direction = ParameterDirection.InputOutput;
            logindatefrom.Direction = ParameterDirection.InputOutput;
            logindateto.Direction = ParameterDirection.InputOutput;
            logoutdatefrom.Direction = ParameterDirection.InputOutput;
            logoutdateto.Direction = ParameterDirection.InputOutput;
            logintimefrom.Direction = ParameterDirection.InputOutput;
            logintimeto.Direction = ParameterDirection.InputOutput;
            logouttimefrom.Direction = ParameterDirection.InputOutput;
            logouttimeto.Direction = ParameterDirection.InputOutput;
            ip1.Direction = ParameterDirection.InputOutput;
            username1.Direction = ParameterDirection.InputOutput;



            // Page number and size are taken from the boxes as they stand, so callers must update
            // page.Text before calling.
            pagesize.Value = size.Text;
            pagenum.Value = page.Text;

            // Each checkbox switches one filter on: when ticked it sends the matching control's
            // value, and when unticked it sends DBNull, so the procedure receives SQL NULL for
            // that filter. The pairs are ch1 first name, ch2 last name, ch3 and ch4 login date
            // from and to, ch5 and ch6 login time from and to, ch7 and ch8 logout date from and
            // to, ch9 and ch10 logout time from and to, ch11 IP and ch12 user name.
            if (ch1.Checked == false)
            {
                firstname1.Value = DBNull.Value;
            }
            else
            {
                firstname1.Value = firstname.Text;
            }
            if (ch2.Checked == false)
            {
                lastname1.Value = DBNull.Value;
            }
            else
            {
                lastname1.Value = lastname.Text;
            }
            if (ch3.Checked == false)
            {
                logindatefrom.Value = DBNull.Value;
            }
            else
            {
                // DateTimePicker.Value is a full DateTime; the Date parameter type keeps only its
                // date part.
                logindatefrom.Value = logindate.Value;
            }
            if (ch4.Checked == false)
            {
                logindateto.Value = DBNull.Value;
            }
            else
            {
                logindateto.Value = logindate1.Value;
            }
            if (ch5.Checked == false)
            {
                logintimefrom.Value = DBNull.Value;
            }
            else
            {
                logintimefrom.Value = logintime.Text;
            }
            if (ch6.Checked == false)
            {
                logintimeto.Value = DBNull.Value;
            }
            else
            {
                logintimeto.Value = logintime1.Text;
            }
            if (ch7.Checked == false)
            {
                logoutdatefrom.Value = DBNull.Value;
            }
            else
            {
                logoutdatefrom.Value = logoutdate.Value;
            }
            if (ch8.Checked == false)
            {
                logoutdateto.Value = DBNull.Value;
            }
            else
            {
                logoutdateto.Value = logoutdate1.Value;
            }
            if (ch9.Checked == false)
            {
                logouttimefrom.Value = DBNull.Value;
            }
            else
            {
                logouttimefrom.Value = logouttime.Text;
            }
            if (ch10.Checked == false)
            {
                logouttimeto.Value = DBNull.Value;
            }
            else
            {
                logouttimeto.Value = logouttime1.Text;
            }
            if (ch11.Checked == false)
            {
                ip1.Value = DBNull.Value;
            }
            else
            {
                ip1.Value = ip.Text;
            }
            if (ch12.Checked == false)
            {
                username1.Value = DBNull.Value;
            }
            else
            {
                username1.Value = username.Text;
            }

            // A stored-procedure call passes parameters by name, so the order of these Add calls
            // does not have to follow the procedure's declaration.
            cmd.Parameters.Add(pagesize);
            cmd.Parameters.Add(pagenum);
            cmd.Parameters.Add(firstname1);
            cmd.Parameters.Add(lastname1);
            cmd.Parameters.Add(logindatefrom);
            cmd.Parameters.Add(logindateto);
            cmd.Parameters.Add(logoutdatefrom);
            cmd.Parameters.Add(logoutdateto);
            cmd.Parameters.Add(logintimefrom);
            cmd.Parameters.Add(logintimeto);
            cmd.Parameters.Add(logouttimefrom);
            cmd.Parameters.Add(logouttimeto);
            cmd.Parameters.Add(ip1);
            cmd.Parameters.Add(username1);


            // Opened explicitly for ExecuteScalar and closed right after, so that Fill in
            // databsmultiple again finds the connection closed.
            cs.Open();
            nlast.Text = cmd.ExecuteScalar().ToString();
            cs.Close();
        }

        /// <summary>
        /// Loads one page of filtered rows into the grid through timeframemultiplefilter_proc,
        /// using the same parameter rules as countmultiplefilter. It does not clear dsData itself,
        /// so each caller clears it first; otherwise Fill would append the new page to the rows
        /// already shown.
        /// </summary>
        private void databsmultiple()
        {
            SqlCommand cmd = new SqlCommand("timeframemultiplefilter_proc", cs);
            cmd.CommandType = CommandType.StoredProcedure;

            SqlParameter pagesize = new SqlParameter("@PageSize", SqlDbType.Int);
            SqlParameter pagenum = new SqlParameter("@PageNum", SqlDbType.Int);
            SqlParameter firstname1 = new SqlParameter("@firstname", SqlDbType.NVarChar, -1);
            SqlParameter lastname1 = new SqlParameter("@lastname", SqlDbType.NVarChar, -1);
            SqlParameter logindatefrom = new SqlParameter("@logindatefrom", SqlDbType.Date);
            SqlParameter logindateto = new SqlParameter("@logindateto", SqlDbType.Date);
            SqlParameter logoutdatefrom = new SqlParameter("@logoutdatefrom", SqlDbType.Date);
            SqlParameter logoutdateto = new SqlParameter("@logoutdateto", SqlDbType.Date);
            SqlParameter logintimefrom = new SqlParameter("@logintimefrom", SqlDbType.Time);
            SqlParameter logintimeto = new SqlParameter("@logintimeto", SqlDbType.Time);
            SqlParameter logouttimefrom = new SqlParameter("@logouttimefrom", SqlDbType.Time);
            SqlParameter logouttimeto = new SqlParameter("@logouttimeto", SqlDbType.Time);
            SqlParameter ip1 = new SqlParameter("@ip", SqlDbType.NVarChar, -1);
            SqlParameter username1 = new SqlParameter("@username", SqlDbType.NVarChar, -1);

            pagesize.Direction = ParameterDirection.InputOutput;
            pagenum.Direction = ParameterDirection.InputOutput;
            firstname1.Direction = ParameterDirection.InputOutput;
            lastname1.Direction = ParameterDirection.InputOutput;
            logindatefrom.Direction = ParameterDirection.InputOutput;
            logindateto.Direction = ParameterDirection.InputOutput;
            logoutdatefrom.Direction = ParameterDirection.InputOutput;
            logoutdateto.Direction = ParameterDirection.InputOutput;
            logintimefrom.Direction = ParameterDirection.InputOutput;
            logintimeto.Direction = ParameterDirection.InputOutput;
            logouttimefrom.Direction = ParameterDirection.InputOutput;
            logouttimeto.Direction = ParameterDirection.InputOutput;
            ip1.Direction = ParameterDirection.InputOutput;
            username1.Direction = ParameterDirection.InputOutput;


            // Any change to this parameter list must be mirrored in countmultiplefilter; otherwise
            // the page count and the rows shown would come from different filters.
            pagesize.Value = size.Text;
            pagenum.Value = page.Text;

            if (ch1.Checked == false)
            {
                firstname1.Value = DBNull.Value;
            }
            else
            {
                firstname1.Value = firstname.Text;
            }
            if (ch2.Checked == false)
            {
                lastname1.Value = DBNull.Value;
            }
            else
            {
                lastname1.Value = lastname.Text;
            }
            if (ch3.Checked == false)
            {
                logindatefrom.Value = DBNull.Value;
            }
            else
            {
                logindatefrom.Value = logindate.Value;
            }
            if (ch4.Checked == false)
            {
                logindateto.Value = DBNull.Value;
            }
            else
            {
                logindateto.Value = logindate1.Value;
            }
            if (ch5.Checked == false)
            {
                logintimefrom.Value = DBNull.Value;
            }
            else
            {
                logintimefrom.Value = logintime.Text;
            }
            if (ch6.Checked == false)
            {
                logintimeto.Value = DBNull.Value;
            }
            else
            {
                logintimeto.Value = logintime1.Text;
            }
            if (ch7.Checked == false)
            {
                logoutdatefrom.Value = DBNull.Value;
            }
            else
            {
                logoutdatefrom.Value = logoutdate.Value;
            }
            if (ch8.Checked == false)
            {
                logoutdateto.Value = DBNull.Value;
            }
            else
            {
                logoutdateto.Value = logoutdate1.Value;
            }
            if (ch9.Checked == false)
            {
                logouttimefrom.Value = DBNull.Value;
            }
            else
            {
                logouttimefrom.Value = logouttime.Text;
            }
            if (ch10.Checked == false)
            {
                logouttimeto.Value = DBNull.Value;
            }
            else
            {
                logouttimeto.Value = logouttime1.Text;
            }
            if (ch11.Checked == false)
            {
                ip1.Value = DBNull.Value;
            }
            else
            {
                ip1.Value = ip.Text;
            }
            if (ch12.Checked == false)
            {
                username1.Value = DBNull.Value;
            }
            else
            {
                username1.Value = username.Text;
            }

            cmd.Parameters.Add(pagesize);
            cmd.Parameters.Add(pagenum);
            cmd.Parameters.Add(firstname1);
            cmd.Parameters.Add(lastname1);
            cmd.Parameters.Add(logindatefrom);
            cmd.Parameters.Add(logindateto);
            cmd.Parameters.Add(logoutdatefrom);
            cmd.Parameters.Add(logoutdateto);
            cmd.Parameters.Add(logintimefrom);
            cmd.Parameters.Add(logintimeto);
            cmd.Parameters.Add(logouttimefrom);
            cmd.Parameters.Add(logouttimeto);
            cmd.Parameters.Add(ip1);
            cmd.Parameters.Add(username1);

            // Fill opens and closes cs on its own, because the connection is closed at this point.
            daData.SelectCommand = cmd;
            daData.Fill(dsData, "TimeFrame");

            DataBS.DataSource = dsData.Tables["TimeFrame"];
            dg.DataSource = DataBS;
        }
        //Page size
private void size_SelectedIndexChanged(object sender, EventArgs e)
        {
            // A new page size changes how rows split into pages, so both branches return to page 1
            // and recompute nlast; the twelve-way test picks the unfiltered procedures only when
            // no checkbox is ticked.
            if (ch1.Checked == false && ch2.Checked == false && ch3.Checked == false && ch4.Checked == false && ch5.Checked == false && ch6.Checked == false && ch7.Checked == false && ch8.Checked == false && ch9.Checked == false && ch10.Checked == false && ch11.Checked == false && ch12.Checked == false)
            {
                page.Text = "1";

                dsData.Clear();

                SqlCommand selectCmd = new SqlCommand("timeframe_proc", cs);
                selectCmd.CommandType = CommandType.StoredProcedure;
                SqlParameter pagenum = new SqlParameter("@PageNum", SqlDbType.Int);
                SqlParameter pagesize = new SqlParameter("@PageSize", SqlDbType.Int);
                pagenum.Direction = ParameterDirection.InputOutput;
                pagesize.Direction = ParameterDirection.InputOutput;

                pagenum.Value = page.Text;
                pagesize.Value = size.Text;
                selectCmd.Parameters.Add(pagenum);
                selectCmd.Parameters.Add(pagesize);
                daData.SelectCommand = selectCmd;
                dsData.Clear();

                daData.Fill(dsData, "TimeFrame");

                DataBS.DataSource = dsData.Tables["TimeFrame"];
                dg.DataSource = DataBS;

                SqlCommand selectCmd2 = new SqlCommand("Counttimeframe_proc", cs);
                selectCmd2.CommandType = CommandType.StoredProcedure;
                SqlParameter pagesize2 = new SqlParameter("@PageSize", SqlDbType.Int);
                pagesize2.Direction = ParameterDirection.InputOutput;
                pagesize2.Value = size.Text;
                selectCmd2.Parameters.Add(pagesize2);
                cs.Open();
                nlast.Text = selectCmd2.ExecuteScalar().ToString();
                cs.Close();

                records();
            }
            else
            {
                // Filtered path: reload page 1, recount pages for the same filters, then refresh
                // the label.
                page.Text = "1";

                dsData.Clear();

                databsmultiple();

                countmultiplefilter();
                records();
            }
        }

//Next
private void next_Click(object sender, EventArgs e)
        {
            // Compares text, not numbers, so paging stops only when the box reads exactly like
            // nlast; for example, page "3" with nlast "3" does nothing except hide btnGo.
            if (page.Text != nlast.Text)
            {
                if (ch1.Checked == false && ch2.Checked == false && ch3.Checked == false && ch4.Checked == false && ch5.Checked == false && ch6.Checked == false && ch7.Checked == false && ch8.Checked == false && ch9.Checked == false && ch10.Checked == false && ch11.Checked == false && ch12.Checked == false)
                {
                    double p = Convert.ToDouble(page.Text);

                    p = p + Convert.ToDouble("1");

                    page.Text = p.ToString();

                    dsData.Clear();

                    SqlCommand selectCmd = new SqlCommand("timeframe_proc", cs);
                    selectCmd.CommandType = CommandType.StoredProcedure;
                    SqlParameter pagenum = new SqlParameter("@PageNum", SqlDbType.Int);
                    SqlParameter pagesize = new SqlParameter("@PageSize", SqlDbType.Int);
                    pagenum.Direction = ParameterDirection.InputOutput;
                    pagesize.Direction = ParameterDirection.InputOutput;

                    // The command reads page.Text after the increment, so the request is for the
                    // new page.
                    pagenum.Value = page.Text;

                    pagesize.Value = size.Text;
                    selectCmd.Parameters.Add(pagenum);
                    selectCmd.Parameters.Add(pagesize);
                    daData.SelectCommand = selectCmd;
                    dsData.Clear();

                    daData.Fill(dsData, "TimeFrame");

                    DataBS.DataSource = dsData.Tables["TimeFrame"];
                    dg.DataSource = DataBS;

                    SqlCommand selectCmd2 = new SqlCommand("Counttimeframe_proc", cs);
                    selectCmd2.CommandType = CommandType.StoredProcedure;
                    SqlParameter pagesize2 = new SqlParameter("@PageSize", SqlDbType.Int);
                    pagesize2.Direction = ParameterDirection.InputOutput;
                    pagesize2.Value = size.Text;
                    selectCmd2.Parameters.Add(pagesize2);
                    cs.Open();
                    nlast.Text = selectCmd2.ExecuteScalar().ToString();
                    cs.Close();

                    records();
                }
                else
                {
                    // Same increment as the unfiltered branch; databsmultiple then reads the
                    // updated page text.
                    double p = Convert.ToDouble(page.Text);

                    p = p + Convert.ToDouble("1");

                    page.Text = p.ToString();

                    dsData.Clear();

                    databsmultiple();

                    countmultiplefilter();
                    // Order matters: databsmultiple has just filled the grid, countmultiplefilter
                    // recounts nlast for the same filters, and records then counts the new rows.
                    records();
                }
            }
            else
            {
            }

            // Any paging action hides the Go button that page_Click showed.
            btnGo.Hide();
        }

//Previous
private void previous_Click(object sender, EventArgs e)
        {
            // The lower bound is nfirst's text, which no code in this form assigns, so its value
            // comes from the form's resources; when the page box matches it, nothing reloads.
            if (page.Text != nfirst.Text)
            {
                if (ch1.Checked == false && ch2.Checked == false && ch3.Checked == false && ch4.Checked == false && ch5.Checked == false && ch6.Checked == false && ch7.Checked == false && ch8.Checked == false && ch9.Checked == false && ch10.Checked == false && ch11.Checked == false && ch12.Checked == false)
                {
                    // Example: page "4" becomes 3 and is written back as "3" before the command
                    // reads it.
                    double p = Convert.ToDouble(page.Text);

                    p = p - Convert.ToDouble("1");

                    page.Text = p.ToString();

                    dsData.Clear();

                    SqlCommand selectCmd = new SqlCommand("timeframe_proc", cs);
                    selectCmd.CommandType = CommandType.StoredProcedure;

                    SqlParameter pagenum = new SqlParameter("@PageNum", SqlDbType.Int);
                    SqlParameter pagesize = new SqlParameter("@PageSize", SqlDbType.Int);
                    pagenum.Direction = ParameterDirection.InputOutput;
                    pagesize.Direction = ParameterDirection.InputOutput;

                    pagenum.Value = page.Text;
                    pagesize.Value = size.Text;
                    selectCmd.Parameters.Add(pagenum);
                    selectCmd.Parameters.Add(pagesize);
                    daData.SelectCommand = selectCmd;
                    dsData.Clear();

                    daData.Fill(dsData, "TimeFrame");

                    DataBS.DataSource = dsData.Tables["TimeFrame"];
                    dg.DataSource = DataBS;

                    SqlCommand selectCmd2 = new SqlCommand("Counttimeframe_proc", cs);
                    selectCmd2.CommandType = CommandType.StoredProcedure;
                    SqlParameter pagesize2 = new SqlParameter("@PageSize", SqlDbType.Int);
                    pagesize2.Direction = ParameterDirection.InputOutput;
                    pagesize2.Value = size.Text;
                    selectCmd2.Parameters.Add(pagesize2);
                    cs.Open();
                    nlast.Text = selectCmd2.ExecuteScalar().ToString();
                    cs.Close();
                    records();
                }
                else
                {
                    double p = Convert.ToDouble(page.Text);

                    p = p - Convert.ToDouble("1");

                    page.Text = p.ToString();

                    dsData.Clear();

                    // The filtered reload uses the decremented page number, because databsmultiple
                    // reads page.Text.
                    databsmultiple();

                    countmultiplefilter();
                    records();
                }
            }
            else
            {
            }

            // Hidden on every call, including when the page was already at the lower bound.
            btnGo.Hide();
        }

//  Last
private void last_Click(object sender, EventArgs e)
        {
            // Jumps straight to the last page number kept from the previous count; the count then
            // runs again and may change nlast, but page.Text keeps the value copied here.
            page.Text = nlast.Text;
            // The checkbox test runs after page.Text is set, so both branches request the copied
            // page.
            if (ch1.Checked == false && ch2.Checked == false && ch3.Checked == false && ch4.Checked == false && ch5.Checked == false && ch6.Checked == false && ch7.Checked == false && ch8.Checked == false && ch9.Checked == false && ch10.Checked == false && ch11.Checked == false && ch12.Checked == false)
            {
                dsData.Clear();

                SqlCommand selectCmd = new SqlCommand("timeframe_proc", cs);
                selectCmd.CommandType = CommandType.StoredProcedure;

                SqlParameter pagenum = new SqlParameter("@PageNum", SqlDbType.Int);
                SqlParameter pagesize = new SqlParameter("@PageSize", SqlDbType.Int);
                pagenum.Direction = ParameterDirection.InputOutput;
                pagesize.Direction = ParameterDirection.InputOutput;


                pagenum.Value = page.Text;

                pagesize.Value = size.Text;
                selectCmd.Parameters.Add(pagenum);
                selectCmd.Parameters.Add(pagesize);
                daData.SelectCommand = selectCmd;
                dsData.Clear();

                daData.Fill(dsData, "TimeFrame");
                DataBS.DataSource = dsData.Tables["TimeFrame"];
                dg.DataSource = DataBS;

                SqlCommand selectCmd2 = new SqlCommand("Counttimeframe_proc", cs);
                selectCmd2.CommandType = CommandType.StoredProcedure;
                SqlParameter pagesize2 = new SqlParameter("@PageSize", SqlDbType.Int);
                pagesize2.Direction = ParameterDirection.InputOutput;
                pagesize2.Value = size.Text;
                selectCmd2.Parameters.Add(pagesize2);
                cs.Open();
                nlast.Text = selectCmd2.ExecuteScalar().ToString();
                cs.Close();
                records();
            }
            else
            {
                // Filtered branch: requests the copied page number with the current filter values,
                // then recounts.
                dsData.Clear();

                databsmultiple();

                countmultiplefilter();
                records();
            }
            btnGo.Hide();
        }

//  First
private void first_Click(object sender, EventArgs e)
        {
            // Copies nfirst's text into the page box, then reloads that page on whichever path the
            // checkboxes select.
            page.Text = nfirst.Text;

            if (ch1.Checked == false && ch2.Checked == false && ch3.Checked == false && ch4.Checked == false && ch5.Checked == false && ch6.Checked == false && ch7.Checked == false && ch8.Checked == false && ch9.Checked == false && ch10.Checked == false && ch11.Checked == false && ch12.Checked == false)
            {
                dsData.Clear();

                SqlCommand selectCmd = new SqlCommand("timeframe_proc", cs);
                selectCmd.CommandType = CommandType.StoredProcedure;

                SqlParameter pagenum = new SqlParameter("@PageNum", SqlDbType.Int);
                SqlParameter pagesize = new SqlParameter("@PageSize", SqlDbType.Int);
                pagenum.Direction = ParameterDirection.InputOutput;
                pagesize.Direction = ParameterDirection.InputOutput;

                pagenum.Value = page.Text;
                pagesize.Value = size.Text;
                selectCmd.Parameters.Add(pagenum);
                selectCmd.Parameters.Add(pagesize);
                daData.SelectCommand = selectCmd;
                dsData.Clear();

                daData.Fill(dsData, "TimeFrame");

                DataBS.DataSource = dsData.Tables["TimeFrame"];
                dg.DataSource = DataBS;

                SqlCommand selectCmd2 = new SqlCommand("Counttimeframe_proc", cs);
                selectCmd2.CommandType = CommandType.StoredProcedure;
                SqlParameter pagesize2 = new SqlParameter("@PageSize", SqlDbType.Int);
                pagesize2.Direction = ParameterDirection.InputOutput;
                pagesize2.Value = size.Text;
                selectCmd2.Parameters.Add(pagesize2);
                cs.Open();
                nlast.Text = selectCmd2.ExecuteScalar().ToString();
                cs.Close();

                records();
            }
            else
            {
                dsData.Clear();

                databsmultiple();

                countmultiplefilter();
                records();
            }
            btnGo.Hide();
        }

       //Condition for the page numbers
private void page_KeyPress(object sender, KeyPressEventArgs e)
        {
            // Lets through digits, Backspace (8) and Enter (13) and swallows every other key by
            // setting Handled, so typing into the page box is limited to digits.
            char input = e.KeyChar;
            if (char.IsDigit(input) || input == 8 || input == 13)
            {
                e.Handled = false;
            }
            else
            {
                e.Handled = true;
            }
        }
//Cursor Entered
private void page_MouseEnter(object sender, EventArgs e)
        {
            // The hand cursor over the page box shows that clicking it reveals the Go button;
            // MouseLeave restores the default cursor.
            this.Cursor = Cursors.Hand;
        }
//Cursor Leaved
private void page_MouseLeave(object sender, EventArgs e)
        {
            this.Cursor = Cursors.Default;
        }
        //Going to the page you enter
private void page_Click(object sender, EventArgs e)
        {
            // Only shows btnGo; the jump happens in btnGo_Click, which reads whatever page number
            // has been typed.
            btnGo.Show();
        }

//Button Go
private void btnGo_Click(object sender, EventArgs e)
        {
            // Loads the page typed into the page box without checking it against nfirst or nlast;
            // the procedures receive the number exactly as typed.
            if (ch1.Checked == false && ch2.Checked == false && ch3.Checked == false && ch4.Checked == false && ch5.Checked == false && ch6.Checked == false && ch7.Checked == false && ch8.Checked == false && ch9.Checked == false && ch10.Checked == false && ch11.Checked == false && ch12.Checked == false)
            {
                dsData.Clear();

                SqlCommand selectCmd = new SqlCommand("timeframe_proc", cs);
                selectCmd.CommandType = CommandType.StoredProcedure;

                SqlParameter pagenum = new SqlParameter("@PageNum", SqlDbType.Int);
                SqlParameter pagesize = new SqlParameter("@PageSize", SqlDbType.Int);
                pagenum.Direction = ParameterDirection.InputOutput;
                pagesize.Direction = ParameterDirection.InputOutput;

                pagenum.Value = page.Text;
                pagesize.Value = size.Text;
                selectCmd.Parameters.Add(pagenum);
                selectCmd.Parameters.Add(pagesize);
                daData.SelectCommand = selectCmd;
                dsData.Clear();

                daData.Fill(dsData, "TimeFrame");

                DataBS.DataSource = dsData.Tables["TimeFrame"];
                dg.DataSource = DataBS;

                SqlCommand selectCmd2 = new SqlCommand("Counttimeframe_proc", cs);
                selectCmd2.CommandType = CommandType.StoredProcedure;
                SqlParameter pagesize2 = new SqlParameter("@PageSize", SqlDbType.Int);
                pagesize2.Direction = ParameterDirection.InputOutput;
                pagesize2.Value = size.Text;
                selectCmd2.Parameters.Add(pagesize2);
                cs.Open();
                nlast.Text = selectCmd2.ExecuteScalar().ToString();
                cs.Close();

                records();
            }
            else
            {
                dsData.Clear();

                databsmultiple();

                countmultiplefilter();
                records();
            }
            // Stays hidden until the next click on the page box.
            btnGo.Hide();
        }

//KeyPress
protected override bool ProcessCmdKey(ref Message msg, Keys keyData)
        {
            // Runs before the focused control sees the key, so these shortcuts work from anywhere
            // on the form; returning true keeps the key from that control, so Left and Right
            // inside a text box page the grid instead of moving the caret.
            if (keyData == Keys.Right)
            {
                // PerformClick goes through the same handlers as the buttons, including their
                // bound checks and the hiding of btnGo.
                next.PerformClick();
                return true;
            }
            if (keyData == Keys.Left)
            {
                previous.PerformClick();
                return true;
            }
            if (keyData == Keys.End)
            {
                last.PerformClick();
                return true;
            }
            if (keyData == Keys.Home)
            {
                first.PerformClick();
                return true;
            }
            if (keyData == Keys.Escape)
            {
                Close();
                return true;
            }
            if (keyData == Keys.Enter)
            {
                // Enter always takes the filtered path, even when no checkbox is ticked, in which
                // case every filter parameter is DBNull; it keeps the current page number instead
                // of returning to page 1.
                dsData.Clear();

                databsmultiple();

                countmultiplefilter();
                records();
                return true;
            }
            // Any other key goes through normal form processing.
            return base.ProcessCmdKey(ref msg, keyData);
        }


//Back to default
private void refresh_Click(object sender, EventArgs e)
        {
            // Unticks all twelve filters and empties their inputs, then reloads page 1 unfiltered
            // at the current page size.
            ch1.Checked = false;
            ch2.Checked = false;
            ch3.Checked = false;
            ch4.Checked = false;
            ch5.Checked = false;
            ch6.Checked = false;
            ch7.Checked = false;
            ch8.Checked = false;
            ch9.Checked = false;
            ch10.Checked = false;
            ch11.Checked = false;
            ch12.Checked = false;
            firstname.Clear();
            lastname.Clear();
            // ResetText on a DateTimePicker sets it back to the current date.
            logindate.ResetText();
            logindate1.ResetText();
            logintime.Clear();
            logintime1.Clear();
            logoutdate.ResetText();
            logoutdate1.ResetText();
            logouttime.Clear();
            logouttime1.Clear();
            ip.Clear();
            username.Clear();
            // The time boxes end at "00:00:00", the same state TimeFrame_Load sets.
            logintime.Text = "00:00:00";
            logintime1.Text = "00:00:00";
            logouttime.Text = "00:00:00";
            logouttime1.Text = "00:00:00";
            // Drops any Filter string on DataBS; the row filtering itself happens in the stored
            // procedures, and this only clears what the binding may have applied on top.
            DataBS.RemoveFilter();
            // Reset before the command is built, because pagenum reads this text.
            page.Text = "1";
            SqlCommand selectCmd = new SqlCommand("timeframe_proc", cs);
            selectCmd.CommandType = CommandType.StoredProcedure;

            SqlParameter pagenum = new SqlParameter("@PageNum", SqlDbType.Int);
            SqlParameter pagesize = new SqlParameter("@PageSize", SqlDbType.Int);
            pagenum.Direction = ParameterDirection.InputOutput;
            pagesize.Direction = ParameterDirection.InputOutput;

            pagenum.Value = page.Text;
            pagesize.Value = size.Text;
            selectCmd.Parameters.Add(pagenum);
            selectCmd.Parameters.Add(pagesize);
            daData.SelectCommand = selectCmd;
            dsData.Clear();

            daData.Fill(dsData, "TimeFrame");

            // Rebinding to the refilled table puts page 1 into the grid.
            DataBS.DataSource = dsData.Tables["TimeFrame"];
            dg.DataSource = DataBS;

            SqlCommand selectCmd2 = new SqlCommand("Counttimeframe_proc", cs);
            selectCmd2.CommandType = CommandType.StoredProcedure;
            SqlParameter pagesize2 = new SqlParameter("@PageSize", SqlDbType.Int);
            pagesize2.Direction = ParameterDirection.InputOutput;
            pagesize2.Value = size.Text;
            selectCmd2.Parameters.Add(pagesize2);
            cs.Open();
            nlast.Text = selectCmd2.ExecuteScalar().ToString();
            cs.Close();

            records();


        }

        //Context Menu
private void dg_MouseClick(object sender, MouseEventArgs e)
        {
            // Only right clicks open the menu; e.X and e.Y are relative to the grid, which is why
            // the grid is passed as the control to show against.
            if (e.Button == MouseButtons.Right)
            {
                contextMenuStrip1.Show(dg, new Point(e.X, e.Y));
            }
        }

//Print
private void print_Click(object sender, EventArgs e)
        {
            // Rebuilds listBox1 from scratch, so lines from an earlier print do not carry over.
            listBox1.Items.Clear();
            // For each row on the current page, adds a separator, then a header line, a value line
            // and a blank line for each of the seven named columns, so a 25-row page yields 25 ×
            // 22 = 550 items. The named columns must exist, and no cell Value may be null for
            // ToString; a DBNull value prints as an empty string.
            foreach (DataGridViewRow row in dg.Rows)
            {
                listBox1.Items.Add("===============================================================");

                listBox1.Items.Add(dg.Columns["FirstName"].HeaderText);
                listBox1.Items.Add(row.Cells["FirstName"].Value.ToString());
                listBox1.Items.Add("");

                listBox1.Items.Add(dg.Columns["LastName"].HeaderText);
                listBox1.Items.Add(row.Cells["LastName"].Value.ToString());
                listBox1.Items.Add("");

                listBox1.Items.Add(dg.Columns["LoginDate"].HeaderText);
                listBox1.Items.Add(row.Cells["LoginDate"].Value.ToString());
                listBox1.Items.Add("");

                listBox1.Items.Add(dg.Columns["LoginTime"].HeaderText);
                listBox1.Items.Add(row.Cells["LoginTime"].Value.ToString());
                listBox1.Items.Add("");

                listBox1.Items.Add(dg.Columns["LogoutDate"].HeaderText);
                listBox1.Items.Add(row.Cells["LogoutDate"].Value.ToString());
                listBox1.Items.Add("");

                listBox1.Items.Add(dg.Columns["LogoutTime"].HeaderText);
                listBox1.Items.Add(row.Cells["LogoutTime"].Value.ToString());
                listBox1.Items.Add("");

                listBox1.Items.Add(dg.Columns["IP"].HeaderText);
                listBox1.Items.Add(row.Cells["IP"].Value.ToString());
                listBox1.Items.Add("");

            }

            // Sets the export text to "timeframe" before Print1 opens, alongside the freshly
            // filled listBox1; both are the controls published through the static fields.
            txtexport.Text = "timeframe";

            Print1 printfrm = new Print1();
            printfrm.Show();

        }

//Export
private void export_Click(object sender, EventArgs e)
        {
            // The page count times the page size gives one page size that covers all pages; for
            // example, nlast "4" and size "25" give 100, and page 1 is then requested with
            // @PageSize 100. Both texts must parse as decimals.
            decimal size1 = decimal.Parse(size.Text);
            decimal lastp = decimal.Parse(nlast.Text);
            decimal total = lastp * size1;

            // DropDown style lets the combo show a value that is not in its list; the enlarged
            // size stays after the export, so later paging uses it until another size is picked.
            size.DropDownStyle = ComboBoxStyle.DropDown;
            size.Text = total.ToString();

            if (ch1.Checked == false && ch2.Checked == false && ch3.Checked == false && ch4.Checked == false && ch5.Checked == false && ch6.Checked == false && ch7.Checked == false && ch8.Checked == false && ch9.Checked == false && ch10.Checked == false && ch11.Checked == false && ch12.Checked == false)
            {
                // Both branches reload page 1 at the enlarged size, so the grid holds the rows to
                // export; the export reads the grid, not the database.
                page.Text = "1";

                dsData.Clear();

                SqlCommand selectCmd = new SqlCommand("timeframe_proc", cs);
                selectCmd.CommandType = CommandType.StoredProcedure;
                SqlParameter pagenum = new SqlParameter("@PageNum", SqlDbType.Int);
                SqlParameter pagesize = new SqlParameter("@PageSize", SqlDbType.Int);
                pagenum.Direction = ParameterDirection.InputOutput;
                pagesize.Direction = ParameterDirection.InputOutput;

                pagenum.Value = page.Text;
                pagesize.Value = size.Text;
                selectCmd.Parameters.Add(pagenum);
                selectCmd.Parameters.Add(pagesize);
                daData.SelectCommand = selectCmd;
                dsData.Clear();

                daData.Fill(dsData, "TimeFrame");

                DataBS.DataSource = dsData.Tables["TimeFrame"];
                dg.DataSource = DataBS;

                SqlCommand selectCmd2 = new SqlCommand("Counttimeframe_proc", cs);
                selectCmd2.CommandType = CommandType.StoredProcedure;
                SqlParameter pagesize2 = new SqlParameter("@PageSize", SqlDbType.Int);
                pagesize2.Direction = ParameterDirection.InputOutput;
                pagesize2.Value = size.Text;
                selectCmd2.Parameters.Add(pagesize2);
                cs.Open();
                nlast.Text = selectCmd2.ExecuteScalar().ToString();
                cs.Close();

                records();
            }

            else
            {
                page.Text = "1";

                dsData.Clear();

                databsmultiple();

                countmultiplefilter();
                records();
            }

            // The filter limits the dialog to .xml names, and CheckPathExists makes the dialog
            // reject a folder that does not exist.
            saveFileDialog1.Filter = "Xml files (*.xml)|*.xml";
            saveFileDialog1.Title = "Export in XML format";
            saveFileDialog1.CheckPathExists = true;

            DialogResult result = saveFileDialog1.ShowDialog();

            // If the dialog is cancelled, the enlarged grid stays on screen and nothing is
            // written.
            if (result == DialogResult.OK && saveFileDialog1.FileName.Length > 0)
            {
                DataTable dt = new DataTable();
                // The table name becomes the element name of each row in the written XML.
                dt.TableName = maindata.Amenu1;

                //export headers
                foreach (DataGridViewColumn col in dg.Columns)
                {
                    // Columns are named by header text, hidden ones included, so two columns with
                    // the same header would make Add throw.
                    dt.Columns.Add(col.HeaderText);
                }

                foreach (DataGridViewRow _row in dg.Rows)
                {
                    // Skips the grid's placeholder row for new entries, should one be present.
                    if (_row.IsNewRow) continue;
                    DataRow drow = dt.NewRow();
                    // Index j lines up grid columns with table columns, because both were created
                    // in the same order.
                    for (int j = 0; j < dg.Columns.Count; j++)
                    {
                        // Only visible cells are copied, so hidden columns such as RowNumber and
                        // ID stay DBNull, for which WriteXml writes no element; a null cell is
                        // stored as DBNull as well.
                        if (dg.Columns[j].Visible == true)
                            drow[j] = _row.Cells[j].Value == null ? DBNull.Value : _row.Cells[j].Value;
                    }
                    dt.Rows.Add(drow);
                }

                DataSet ds = new DataSet();
                ds.Tables.Add(dt);
                // WriteXml replaces any existing file at the chosen path.
                ds.WriteXml(@saveFileDialog1.FileName);

            }
        }

//Deletes character based on the conditions
private void DeleteChars()
        {
            // Looks only at the last character of logintime: if it is anything other than a digit
            // or a colon, SendKeys sends a Backspace to the focused control, which removes that
            // character while logintime has focus. Because it runs from the TextChanged handler,
            // the removal arrives as a simulated keystroke instead of a direct edit of Text.
            if ((logintime.Text.EndsWith("0") == false) && (logintime.Text.EndsWith("1") == false) &&
                (logintime.Text.EndsWith("2") == false) && (logintime.Text.EndsWith("3") == false) &&
                (logintime.Text.EndsWith("4") == false) && (logintime.Text.EndsWith("5") == false) &&
                (logintime.Text.EndsWith("6") == false) && (logintime.Text.EndsWith("7") == false) &&
                (logintime.Text.EndsWith("8") == false) && (logintime.Text.EndsWith("9") == false) &&
                (logintime.Text.EndsWith(":") == false))
                System.Windows.Forms.SendKeys.Send("{BACKSPACE}");
        }
        //Deletes character based on the conditions
private void DeleteChars1()
        {
            // Same last-character check as DeleteChars, applied to logintime1.
            if ((logintime1.Text.EndsWith("0") == false) && (logintime1.Text.EndsWith("1") == false) &&
                (logintime1.Text.EndsWith("2") == false) && (logintime1.Text.EndsWith("3") == false) &&
                (logintime1.Text.EndsWith("4") == false) && (logintime1.Text.EndsWith("5") == false) &&
                (logintime1.Text.EndsWith("6") == false) && (logintime1.Text.EndsWith("7") == false) &&
                (logintime1.Text.EndsWith("8") == false) && (logintime1.Text.EndsWith("9") == false) &&
                (logintime1.Text.EndsWith(":") == false))
                System.Windows.Forms.SendKeys.Send("{BACKSPACE}");
        }
        //Deletes character based on the conditions
private void DeleteChars2()
        {
            // Same last-character check as DeleteChars, applied to logouttime.
            if ((logouttime.Text.EndsWith("0") == false) && (logouttime.Text.EndsWith("1") == false) &&
                (logouttime.Text.EndsWith("2") == false) && (logouttime.Text.EndsWith("3") == false) &&
                (logouttime.Text.EndsWith("4") == false) && (logouttime.Text.EndsWith("5") == false) &&
                (logouttime.Text.EndsWith("6") == false) && (logouttime.Text.EndsWith("7") == false) &&
                (logouttime.Text.EndsWith("8") == false) && (logouttime.Text.EndsWith("9") == false) &&
                (logouttime.Text.EndsWith(":") == false))
                System.Windows.Forms.SendKeys.Send("{BACKSPACE}");
        }
        //Deletes character based on the conditions
private void DeleteChars3()
        {
            // Same last-character check as DeleteChars, applied to logouttime1.
            if ((logouttime1.Text.EndsWith("0") == false) && (logouttime1.Text.EndsWith("1") == false) &&
                (logouttime1.Text.EndsWith("2") == false) && (logouttime1.Text.EndsWith("3") == false) &&
                (logouttime1.Text.EndsWith("4") == false) && (logouttime1.Text.EndsWith("5") == false) &&
                (logouttime1.Text.EndsWith("6") == false) && (logouttime1.Text.EndsWith("7") == false) &&
                (logouttime1.Text.EndsWith("8") == false) && (logouttime1.Text.EndsWith("9") == false) &&
                (logouttime1.Text.EndsWith(":") == false))
                System.Windows.Forms.SendKeys.Send("{BACKSPACE}");
        }
        
        //hh:mm:ss textbox1
private void logintime_TextChanged(object sender, EventArgs e)
        {
            // MaxLength 8 fits hh:mm:ss; it is set on every change, so it applies from the first
            // edit.
            logintime.MaxLength = 8;

            DeleteChars();

            // Colons are appended when the text reaches two or five characters, so typing 1
            // through 6 gives "12:", then "12:34:", then "12:34:56". Appending to Text runs this
            // handler again with length 3 or 6, which adds nothing more.
            if (logintime.Text.Length == 2)
                logintime.Text += ":";
            else if (logintime.Text.Length == 5)
                logintime.Text += ":";


            // Moves the caret to the end, so typing continues after an inserted colon instead of
            // before it.
            logintime.SelectionStart = logintime.Text.Length;
        }
        //hh:mm:ss textbox2
private void logintime1_TextChanged(object sender, EventArgs e)
        {
            // Same hh:mm:ss formatting as logintime_TextChanged, for logintime1.
            logintime1.MaxLength = 8;

            DeleteChars1();

            if (logintime1.Text.Length == 2)
                logintime1.Text += ":";
            else if (logintime1.Text.Length == 5)
                logintime1.Text += ":";


            logintime1.SelectionStart = logintime1.Text.Length;
        }
        //hh:mm:ss textbox3
private void logouttime_TextChanged(object sender, EventArgs e)
        {
            // Same hh:mm:ss formatting as logintime_TextChanged, for logouttime.
            logouttime.MaxLength = 8;

            DeleteChars2();

            if (logouttime.Text.Length == 2)
                logouttime.Text += ":";
            else if (logouttime.Text.Length == 5)
                logouttime.Text += ":";


            logouttime.SelectionStart = logouttime.Text.Length;
        }
        //hh:mm:ss textbox4
private void logouttime1_TextChanged(object sender, EventArgs e)
        {
            // Same hh:mm:ss formatting as logintime_TextChanged, for logouttime1.
            logouttime1.MaxLength = 8;

            DeleteChars3();

            if (logouttime1.Text.Length == 2)
                logouttime1.Text += ":";
            else if (logouttime1.Text.Length == 5)
                logouttime1.Text += ":";


            logouttime1.SelectionStart = logouttime1.Text.Length;
        }
        //Keypress textbox1
private void logintime_KeyPress(object sender, KeyPressEventArgs e)
        {
            // Allows digits, Backspace (8), Enter (13) and the colon (58), so a colon can be typed
            // by hand as well as inserted by the TextChanged handler.
            char input = e.KeyChar;
            if (char.IsDigit(input) || input == 8 || input == 13 || input == 58)
            {
                e.Handled = false;
            }
            else
            {
                e.Handled = true;
            }

        }
        //Keypress textbox2
private void logintime1_KeyPress(object sender, KeyPressEventArgs e)
        {
            // Same key rule as logintime_KeyPress.
            char input = e.KeyChar;
            if (char.IsDigit(input) || input == 8 || input == 13 || input == 58)
            {
                e.Handled = false;
            }
            else
            {
                e.Handled = true;
            }
        }
        //Keypress textbox3
private void logouttime_KeyPress(object sender, KeyPressEventArgs e)
        {
            // Same key rule as logintime_KeyPress.
            char input = e.KeyChar;
            if (char.IsDigit(input) || input == 8 || input == 13 || input == 58)
            {
                e.Handled = false;
            }
            else
            {
                e.Handled = true;
            }
        }
        //Keypress textbox4
private void logouttime1_KeyPress(object sender, KeyPressEventArgs e)
        {
            // Same key rule as logintime_KeyPress.
            char input = e.KeyChar;
            if (char.IsDigit(input) || input == 8 || input == 13 || input == 58)
            {
                e.Handled = false;
            }
            else
            {
                e.Handled = true;
            }
        }
        //Select All textbox
private void logintime_Enter(object sender, EventArgs e)
        {
            // Selecting the whole value on entry means the first typed digit replaces it; the
            // designer also wires this handler to TabIndexChanged.
            logintime.SelectAll();
        }
        //Select All textbox
private void logintime1_Enter(object sender, EventArgs e)
        {
            logintime1.SelectAll();
        }
        //Select All textbox
private void logouttime_Enter(object sender, EventArgs e)
        {
            logouttime.SelectAll();
        }

        //Select All textbox
private void logouttime1_Enter(object sender, EventArgs e)
        {
            logouttime1.SelectAll();
        }

        //Select All textbox
private void logintime_MouseDown(object sender, MouseEventArgs e)
        {
            // Selects the whole value whenever the box is clicked, matching the behaviour on
            // entry.
            logintime.SelectAll();
        }

        //Select All textbox
private void logintime1_MouseDown(object sender, MouseEventArgs e)
        {
            logintime1.SelectAll();
        }

        //Select All textbox
private void logouttime_MouseDown(object sender, MouseEventArgs e)
        {
            logouttime.SelectAll();
        }

        //Select All textbox
private void logouttime1_MouseDown(object sender, MouseEventArgs e)
        {
            logouttime1.SelectAll();
        }

        //Default value of combobox page size
        private void size_TextChanged(object sender, EventArgs e)
        {
            // Keeps the size box from staying empty, since every query passes its text as the page
            // size; clearing it puts back "25", and that assignment runs this handler once more
            // with non-empty text.
            if (size.Text == "")
            {
                size.Text = "25";
            }
        }


    }
}
