/*
 * Saves a stock movement or activity for each item row selected in dg and then reloads both grids.
 * The text and index of listActivity pick the branch. IN adds the entered amount to each row's
 * Amount. OUT first compares the entered amount with amount1 and then subtracts it, and both
 * update StorageDetails and insert a StorageActivity row in one transaction per row. ORDER with
 * status OPEN, Other activity, and items at indexes 4 to 20 only insert a StorageActivity row,
 * after which the same refresh resets both grids to page 1, recounts and clicks Main.btn1, whether
 * or not anything was saved.
 */
using System;
using System.ComponentModel;
using System.Data;
using System.Text;
using System.Windows.Forms;
using System.Data.SqlClient;
using System.Resources;
using Microsoft.VisualBasic.PowerPacks.Printing;

namespace User
{
    public partial class StorageInterface : Form
    {
        /// <summary>
        /// The branch tests are separate if statements checked in order against the current
        /// listActivity text and index. Before any of them, an empty status becomes CLOSED, so an
        /// ORDER saved with no status chosen fails the OPEN test and writes nothing. After a No at
        /// a prompt or a warning, control still falls through to the refresh at the end.
        /// </summary>
        private void btnSave_Click(object sender, EventArgs e)
        {
            //messages for multilanguage
            string confirm = rm.GetString("confirm");
            // Every text shown to the user is read from the resource manager rm, so prompts and
            // warnings follow the interface language.
            string saving = rm.GetString("saving");
            string warning = rm.GetString("warning");
            string checkamount = rm.GetString("checkamount");
            string operationincomplete = rm.GetString("operationincomplete");
            string activityother = rm.GetString("activityother");
            string activitystatus = rm.GetString("activitystatus");
            
            //if status is not selected
            if (cmbStatus.Text == "")
                    cmbStatus.Text = "CLOSED";
             
            //if activity is in
            if (listActivity.Text == "IN")
            {
                // IN is recorded as CLOSED whatever the combo showed before.
                cmbStatus.Text = "CLOSED"; //status update

                //user confirmation
                DialogResult result = MessageBox.Show(confirm, saving, MessageBoxButtons.YesNo);
                // A No skips the whole IN block but not the refresh at the end of the method.
                if (result == DialogResult.Yes)
                {
                    #region In
                    //if amount not selected
                    if (amount.Text == "")
                    {
                        // The amount check comes after the confirmation, so the user is asked
                        // first and warned afterwards, and no row is written.
                        MessageBox.Show(checkamount, warning);
                    }
                    else
                    {
                        //for each code selected in datagridview
                        foreach (DataGridViewRow s in dg.SelectedRows)
                        {
                            // These locals share their names with the amount, amount1 and amount2
                            // text boxes and hide them inside the loop body, which is why the
                            // boxes are reached through this. Here amount1 is the row's current
                            // stock and amount is the entered quantity.
                            double amount, amount1, amount2;
                            amount1 = Convert.ToDouble(s.Cells["Amount"].Value.ToString());
                            amount = Convert.ToDouble(this.amount.Text);
                            // A row holding 10 with 4 entered gives 14, which is written back as
                            // the row's Amount while the activity row records the 4.
                            amount2 = amount1 + amount;
                            // The new stock passes through the amount2 box, so after several rows
                            // the box shows the last row's result.
                            this.amount2.Text = amount2.ToString();

                            //update of storagedetails table with main values
                            daDetails.UpdateCommand = new SqlCommand("UPDATE StorageDetails SET Code = @Code, Amount = @Amount, SN = @SN WHERE ID = @ID", cs);
                            daDetails.UpdateCommand.Parameters.Add("@Code", SqlDbType.NVarChar).Value = s.Cells["Code"].Value.ToString();
                            daDetails.UpdateCommand.Parameters.Add("@Amount", SqlDbType.NVarChar).Value = this.amount2.Text;
                            daDetails.UpdateCommand.Parameters.Add("@SN", SqlDbType.NVarChar).Value = s.Cells["SN"].Value.ToString();
                            daDetails.UpdateCommand.Parameters.Add("@ID", SqlDbType.NVarChar).Value = s.Cells["ID"].Value.ToString();
                            // tr stays null if Open or BeginTransaction throws, and the finally
                            // block then only closes the connection.
                            SqlTransaction tr = null;
                            try
                            {
                            // The update and the insert share one transaction per row. If the
                            // insert throws, Commit is not reached and closing the connection
                            // drops the uncommitted update. Rows handled before the failure stay
                            // committed, and the exception leaves the handler, so later rows and
                            // the refresh do not run.
                            cs.Open();
                            tr = cs.BeginTransaction();
                            daDetails.UpdateCommand.Transaction = tr;
                            daDetails.UpdateCommand.ExecuteNonQuery();

                            //for each code selected in datagridview
                            //data input in storageactivity table for each code
                            daActivity.InsertCommand = new SqlCommand("INSERT INTO StorageActivity VALUES (@Code, @Date, @Time, @Amount, @SN, @Supplier, @Manufacturer, @Type, @Tax, @Purchase, @Selling, @VAT, @Discount, @Remark, @DataBaseUser, @Description, @Solution, @Activity, @OtherActivity, @Status, @Pattern, @PatternID, @Collumn1, @Collumn2, @Collumn3, @Collumn4, @Collumn5, @Collumn6, @Collumn7, @Collumn8, @Collumn9, @Collumn10, @Collumn11, @Collumn12, @Collumn13, @Collumn14, @Collumn15, @Collumn16, @Collumn17, @Collumn18, @Collumn19, @Collumn20, @DataInputID, @DataID, @Year, @supplierID, @manufacturerID, @typeID, @InfoDate)", cs);
                            // VALUES names no columns, so the 49 placeholders must follow
                            // StorageActivity's column order. The order of the Parameters.Add
                            // calls does not matter because parameters bind by name, which is why
                            // @Date can be added after @Remark.
                            daActivity.InsertCommand.Parameters.Add("@Code", SqlDbType.NVarChar).Value = s.Cells["Code"].Value.ToString();
                            // The activity row records the quantity moved as typed, not the
                            // resulting stock.
                            daActivity.InsertCommand.Parameters.Add("@Amount", SqlDbType.NVarChar).Value = this.amount.Text;
                            daActivity.InsertCommand.Parameters.Add("@SN", SqlDbType.NVarChar).Value = s.Cells["SN"].Value.ToString();
                            daActivity.InsertCommand.Parameters.Add("@Supplier", SqlDbType.NVarChar).Value = s.Cells["Supplier"].Value.ToString();
                            daActivity.InsertCommand.Parameters.Add("@Manufacturer", SqlDbType.NVarChar).Value = s.Cells["Manufacturer"].Value.ToString();
                            daActivity.InsertCommand.Parameters.Add("@Type", SqlDbType.NVarChar).Value = s.Cells["Type"].Value.ToString();
                            daActivity.InsertCommand.Parameters.Add("@Tax", SqlDbType.NVarChar).Value = s.Cells["Tax"].Value.ToString();
                            daActivity.InsertCommand.Parameters.Add("@Purchase", SqlDbType.NVarChar).Value = s.Cells["Purchase"].Value.ToString();
                            daActivity.InsertCommand.Parameters.Add("@Selling", SqlDbType.NVarChar).Value = s.Cells["Selling"].Value.ToString();
                            daActivity.InsertCommand.Parameters.Add("@VAT", SqlDbType.NVarChar).Value = s.Cells["VAT"].Value.ToString();
                            daActivity.InsertCommand.Parameters.Add("@Discount", SqlDbType.NVarChar).Value = s.Cells["Discount"].Value.ToString();
                            // Remark is copied from the grid into the history even though the
                            // UPDATE above does not write it.
                            daActivity.InsertCommand.Parameters.Add("@Remark", SqlDbType.NVarChar).Value = s.Cells["Remark"].Value.ToString();
                            // Date and time come from maindata's login values, so every row saved
                            // in one session carries the same login date and time. @Year below is
                            // taken from the clock at save time instead.
                            daActivity.InsertCommand.Parameters.Add("@Date", SqlDbType.Date).Value = maindata.Logindate;
                            daActivity.InsertCommand.Parameters.Add("@Time", SqlDbType.NVarChar).Value = maindata.Logintime;
                            daActivity.InsertCommand.Parameters.Add("@DataBaseUser", SqlDbType.NVarChar).Value = maindata.Username;
                            // The same description text goes into the activity row of every
                            // selected item.
                            daActivity.InsertCommand.Parameters.Add("@Description", SqlDbType.NVarChar).Value = txtDescription.Text;
                            // Solution starts out empty on every new activity row written by this
                            // method.
                            daActivity.InsertCommand.Parameters.Add("@Solution", SqlDbType.NVarChar).Value = "";
                            //if action is none
                            if (listActivity.Text == "")
                            {
                                // Both arms write the same value, so @Activity equals
                                // listActivity.Text, here "IN".
                                daActivity.InsertCommand.Parameters.Add("@Activity", SqlDbType.NVarChar).Value = "";
                            }
                            else
                            {
                                daActivity.InsertCommand.Parameters.Add("@Activity", SqlDbType.NVarChar).Value = listActivity.Text;
                            }
                            // Holds the free text typed for index 0. listActivity_Click clears it
                            // when any other item is clicked, so for IN it is normally empty.
                            daActivity.InsertCommand.Parameters.Add("@OtherActivity", SqlDbType.NVarChar).Value = txtOtheractivity.Text;
                            //if status is not selected
                            if (cmbStatus.Text == "")
                            {
                                daActivity.InsertCommand.Parameters.Add("@Status", SqlDbType.NVarChar).Value = "CLOSED";
                            }
                            else
                            {
                                // For IN this is the CLOSED set at the top of the block.
                                daActivity.InsertCommand.Parameters.Add("@Status", SqlDbType.NVarChar).Value = cmbStatus.Text;
                            }
                            // Pattern stores the text of Pattern.lt1, and PatternID stores
                            // maindata.Pattern3, the key that also scopes the paging procedures
                            // and the saved column layouts.
                            daActivity.InsertCommand.Parameters.Add("@Pattern", SqlDbType.NVarChar).Value = Pattern.lt1.Text;
                            daActivity.InsertCommand.Parameters.Add("@PatternID", SqlDbType.NVarChar).Value = maindata.Pattern3;
                            // Collumn1 to Collumn20 are copied one to one from the selected row's
                            // cells of the same names, so dg must contain all twenty columns,
                            // whether visible or not.
                            daActivity.InsertCommand.Parameters.Add("@Collumn1", SqlDbType.NVarChar).Value = s.Cells["Collumn1"].Value.ToString();
                            daActivity.InsertCommand.Parameters.Add("@Collumn2", SqlDbType.NVarChar).Value = s.Cells["Collumn2"].Value.ToString();
                            daActivity.InsertCommand.Parameters.Add("@Collumn3", SqlDbType.NVarChar).Value = s.Cells["Collumn3"].Value.ToString();
                            daActivity.InsertCommand.Parameters.Add("@Collumn4", SqlDbType.NVarChar).Value = s.Cells["Collumn4"].Value.ToString();
                            daActivity.InsertCommand.Parameters.Add("@Collumn5", SqlDbType.NVarChar).Value = s.Cells["Collumn5"].Value.ToString();
                            daActivity.InsertCommand.Parameters.Add("@Collumn6", SqlDbType.NVarChar).Value = s.Cells["Collumn6"].Value.ToString();
                            daActivity.InsertCommand.Parameters.Add("@Collumn7", SqlDbType.NVarChar).Value = s.Cells["Collumn7"].Value.ToString();
                            daActivity.InsertCommand.Parameters.Add("@Collumn8", SqlDbType.NVarChar).Value = s.Cells["Collumn8"].Value.ToString();
                            daActivity.InsertCommand.Parameters.Add("@Collumn9", SqlDbType.NVarChar).Value = s.Cells["Collumn9"].Value.ToString();
                            daActivity.InsertCommand.Parameters.Add("@Collumn10", SqlDbType.NVarChar).Value = s.Cells["Collumn10"].Value.ToString();
                            daActivity.InsertCommand.Parameters.Add("@Collumn11", SqlDbType.NVarChar).Value = s.Cells["Collumn11"].Value.ToString();
                            daActivity.InsertCommand.Parameters.Add("@Collumn12", SqlDbType.NVarChar).Value = s.Cells["Collumn12"].Value.ToString();
                            daActivity.InsertCommand.Parameters.Add("@Collumn13", SqlDbType.NVarChar).Value = s.Cells["Collumn13"].Value.ToString();
                            daActivity.InsertCommand.Parameters.Add("@Collumn14", SqlDbType.NVarChar).Value = s.Cells["Collumn14"].Value.ToString();
                            daActivity.InsertCommand.Parameters.Add("@Collumn15", SqlDbType.NVarChar).Value = s.Cells["Collumn15"].Value.ToString();
                            daActivity.InsertCommand.Parameters.Add("@Collumn16", SqlDbType.NVarChar).Value = s.Cells["Collumn16"].Value.ToString();
                            daActivity.InsertCommand.Parameters.Add("@Collumn17", SqlDbType.NVarChar).Value = s.Cells["Collumn17"].Value.ToString();
                            daActivity.InsertCommand.Parameters.Add("@Collumn18", SqlDbType.NVarChar).Value = s.Cells["Collumn18"].Value.ToString();
                            daActivity.InsertCommand.Parameters.Add("@Collumn19", SqlDbType.NVarChar).Value = s.Cells["Collumn19"].Value.ToString();
                            daActivity.InsertCommand.Parameters.Add("@Collumn20", SqlDbType.NVarChar).Value = s.Cells["Collumn20"].Value.ToString();
                            // DataInputID is left empty, while DataID ties the activity to the
                            // StorageDetails row through that row's ID.
                            daActivity.InsertCommand.Parameters.Add("@DataInputID", SqlDbType.NVarChar).Value = "";
                            daActivity.InsertCommand.Parameters.Add("@DataID", SqlDbType.NVarChar).Value = s.Cells["ID"].Value.ToString();
                            // Year is stored as four-digit text taken from the local clock.
                            daActivity.InsertCommand.Parameters.Add("@Year", SqlDbType.NVarChar).Value = DateTime.Now.ToString("yyyy");
                            // The supplier, manufacturer and type IDs are also read from grid
                            // cells. A column name the grid lacks makes the Cells lookup throw,
                            // which stops the loop inside the transaction.
                            daActivity.InsertCommand.Parameters.Add("@supplierID", SqlDbType.NVarChar).Value = s.Cells["supplierID"].Value.ToString();
                            daActivity.InsertCommand.Parameters.Add("@manufacturerID", SqlDbType.NVarChar).Value = s.Cells["manufacturerID"].Value.ToString();
                            daActivity.InsertCommand.Parameters.Add("@typeID", SqlDbType.NVarChar).Value = s.Cells["typeID"].Value.ToString();
                            // InfoDate is written as SQL NULL rather than a date.
                            daActivity.InsertCommand.Parameters.Add("@InfoDate", SqlDbType.Date).Value = DBNull.Value;
                            // Assigned just before execution so the insert joins the update's
                            // transaction. A command on a connection with a pending local
                            // transaction must carry that transaction or it fails to execute.
                            daActivity.InsertCommand.Transaction = tr;
                            daActivity.InsertCommand.ExecuteNonQuery();
                            // Commit is reached only after both statements have succeeded for this
                            // row.
                            tr.Commit();
                            }
                            finally
                            {
                            // The connection closes whether or not the commit happened, which also
                            // drops a transaction left uncommitted.
                            cs.Close();
                            }
                            // update() runs once per row, after that row's transaction has
                            // finished and the connection is closed.
                            update();
                        }
                    }
                    #endregion
                }
            }
            //if activity is out
            if (listActivity.Text == "OUT")
            {
                // OUT is recorded as CLOSED as well, set before the stock check, so the status
                // changes even when the check fails.
                cmbStatus.Text = "CLOSED"; //status update
                #region Out

                //amount comparison
                double countamount1 = Convert.ToDouble(this.amount1.Text);
                // The stock checked comes from the amount1 box, not from each selected row's
                // Amount cell, and it is converted without an empty check, so that box must hold a
                // number. An empty entered amount counts as 0 here so the comparison can run, and
                // the empty box is reported further down.
                double countamount = this.amount.Text == "" ? 0 : Convert.ToDouble(this.amount.Text);
                // With stock 5 and 8 entered, 5 < 8, so the shortfall 8 − 5 = 3 is appended to the
                // operationincomplete text and nothing is saved. Equal values pass, so the stock
                // may reach exactly 0.
                if (countamount1 < countamount)
                {
                    double amount;
                    amount = Convert.ToDouble(this.amount.Text);
                    amount -= Convert.ToDouble(this.amount1.Text);
                    // The shortfall is formatted with double.ToString, so 3 shows as "3" and
                    // fractions use the current culture's separator.
                    MessageBox.Show(operationincomplete + amount.ToString(), warning);
                }
                else
                {
                    // The confirmation appears only after the stock check has passed.
                    DialogResult result = MessageBox.Show(confirm, saving, MessageBoxButtons.YesNo);
                    if (result == DialogResult.Yes)
                    {
                        #region Amount OK

                        //if amount not selected
                        if (amount.Text == "")
                        {
                            // Reached when the amount box is empty, which counted as 0 in the
                            // check above.
                            MessageBox.Show(checkamount, warning);
                        }
                        else
                        {
                            //for each code selected in datagridview
                            foreach (DataGridViewRow s in dg.SelectedRows)
                            {
                                // The same locals hide the three text boxes inside this loop, and
                                // here the entered amount is subtracted.
                                double amount, amount1, amount2;
                                amount1 = Convert.ToDouble(s.Cells["Amount"].Value.ToString());
                                amount = Convert.ToDouble(this.amount.Text);
                                // A row holding 10 with 4 entered gives 6. Each selected row is
                                // reduced by the full entered amount on its own, and the earlier
                                // check looked only at amount1.
                                amount2 = amount1 - amount;
                                this.amount2.Text = amount2.ToString();

                                //update of storagedetails table with main values
                                daDetails.UpdateCommand = new SqlCommand("UPDATE StorageDetails SET Code = @Code, Amount = @Amount, SN = @SN WHERE ID = @ID", cs);
                                daDetails.UpdateCommand.Parameters.Add("@Code", SqlDbType.NVarChar).Value = s.Cells["Code"].Value.ToString();
                                daDetails.UpdateCommand.Parameters.Add("@Amount", SqlDbType.NVarChar).Value = this.amount2.Text;
                                daDetails.UpdateCommand.Parameters.Add("@SN", SqlDbType.NVarChar).Value = s.Cells["SN"].Value.ToString();
                                daDetails.UpdateCommand.Parameters.Add("@ID", SqlDbType.NVarChar).Value = s.Cells["ID"].Value.ToString();
                                // tr is null until BeginTransaction succeeds, and only then is the
                                // update tied to it.
                                SqlTransaction tr = null;
                                try
                                {
                                // As in the IN block, a failing insert leaves this row's stock
                                // unchanged once the connection closes, earlier rows keep their
                                // committed changes, and the exception ends the handler.
                                cs.Open();
                                tr = cs.BeginTransaction();
                                daDetails.UpdateCommand.Transaction = tr;
                                daDetails.UpdateCommand.ExecuteNonQuery();

                                //for each code selected in datagridview
                                //data input in storageactivity table for each code
                                daActivity.InsertCommand = new SqlCommand("INSERT INTO StorageActivity VALUES (@Code, @Date, @Time, @Amount, @SN, @Supplier, @Manufacturer, @Type, @Tax, @Purchase, @Selling, @VAT, @Discount, @Remark, @DataBaseUser, @Description, @Solution, @Activity, @OtherActivity, @Status, @Pattern, @PatternID, @Collumn1, @Collumn2, @Collumn3, @Collumn4, @Collumn5, @Collumn6, @Collumn7, @Collumn8, @Collumn9, @Collumn10, @Collumn11, @Collumn12, @Collumn13, @Collumn14, @Collumn15, @Collumn16, @Collumn17, @Collumn18, @Collumn19, @Collumn20, @DataInputID, @DataID, @Year, @supplierID, @manufacturerID, @typeID, @InfoDate)", cs);
                                // Same 49-value column order as the IN insert, bound by parameter
                                // name.
                                daActivity.InsertCommand.Parameters.Add("@Code", SqlDbType.NVarChar).Value = s.Cells["Code"].Value.ToString();
                                // The quantity taken out is stored as typed, with no sign, and the
                                // direction is carried by Activity being "OUT".
                                daActivity.InsertCommand.Parameters.Add("@Amount", SqlDbType.NVarChar).Value = this.amount.Text;
                                daActivity.InsertCommand.Parameters.Add("@SN", SqlDbType.NVarChar).Value = s.Cells["SN"].Value.ToString();
                                daActivity.InsertCommand.Parameters.Add("@Supplier", SqlDbType.NVarChar).Value = s.Cells["Supplier"].Value.ToString();
                                daActivity.InsertCommand.Parameters.Add("@Manufacturer", SqlDbType.NVarChar).Value = s.Cells["Manufacturer"].Value.ToString();
                                daActivity.InsertCommand.Parameters.Add("@Type", SqlDbType.NVarChar).Value = s.Cells["Type"].Value.ToString();
                                daActivity.InsertCommand.Parameters.Add("@Tax", SqlDbType.NVarChar).Value = s.Cells["Tax"].Value.ToString();
                                daActivity.InsertCommand.Parameters.Add("@Purchase", SqlDbType.NVarChar).Value = s.Cells["Purchase"].Value.ToString();
                                daActivity.InsertCommand.Parameters.Add("@Selling", SqlDbType.NVarChar).Value = s.Cells["Selling"].Value.ToString();
                                daActivity.InsertCommand.Parameters.Add("@VAT", SqlDbType.NVarChar).Value = s.Cells["VAT"].Value.ToString();
                                daActivity.InsertCommand.Parameters.Add("@Discount", SqlDbType.NVarChar).Value = s.Cells["Discount"].Value.ToString();
                                daActivity.InsertCommand.Parameters.Add("@Remark", SqlDbType.NVarChar).Value = s.Cells["Remark"].Value.ToString();
                                // The same login date and time are stamped on every OUT row of the
                                // session.
                                daActivity.InsertCommand.Parameters.Add("@Date", SqlDbType.Date).Value = maindata.Logindate;
                                daActivity.InsertCommand.Parameters.Add("@Time", SqlDbType.NVarChar).Value = maindata.Logintime;
                                daActivity.InsertCommand.Parameters.Add("@DataBaseUser", SqlDbType.NVarChar).Value = maindata.Username;
                                daActivity.InsertCommand.Parameters.Add("@Description", SqlDbType.NVarChar).Value = txtDescription.Text;
                                daActivity.InsertCommand.Parameters.Add("@Solution", SqlDbType.NVarChar).Value = "";
                                //if action is none
                                if (listActivity.Text == "")
                                {
                                    daActivity.InsertCommand.Parameters.Add("@Activity", SqlDbType.NVarChar).Value = "";
                                }
                                else
                                {
                                    daActivity.InsertCommand.Parameters.Add("@Activity", SqlDbType.NVarChar).Value = listActivity.Text;
                                }
                                // The free-text box is normally empty here for the same reason as
                                // in the IN block.
                                daActivity.InsertCommand.Parameters.Add("@OtherActivity", SqlDbType.NVarChar).Value = txtOtheractivity.Text;
                                //if status is not selected
                                if (cmbStatus.Text == "")
                                {
                                    daActivity.InsertCommand.Parameters.Add("@Status", SqlDbType.NVarChar).Value = "CLOSED";
                                }
                                else
                                {
                                    daActivity.InsertCommand.Parameters.Add("@Status", SqlDbType.NVarChar).Value = cmbStatus.Text;
                                }
                                // Same pattern text and pattern key as the IN rows, so OUT rows
                                // appear in the same pattern's history.
                                daActivity.InsertCommand.Parameters.Add("@Pattern", SqlDbType.NVarChar).Value = Pattern.lt1.Text;
                                daActivity.InsertCommand.Parameters.Add("@PatternID", SqlDbType.NVarChar).Value = maindata.Pattern3;
                                daActivity.InsertCommand.Parameters.Add("@Collumn1", SqlDbType.NVarChar).Value = s.Cells["Collumn1"].Value.ToString();
                                daActivity.InsertCommand.Parameters.Add("@Collumn2", SqlDbType.NVarChar).Value = s.Cells["Collumn2"].Value.ToString();
                                daActivity.InsertCommand.Parameters.Add("@Collumn3", SqlDbType.NVarChar).Value = s.Cells["Collumn3"].Value.ToString();
                                daActivity.InsertCommand.Parameters.Add("@Collumn4", SqlDbType.NVarChar).Value = s.Cells["Collumn4"].Value.ToString();
                                daActivity.InsertCommand.Parameters.Add("@Collumn5", SqlDbType.NVarChar).Value = s.Cells["Collumn5"].Value.ToString();
                                daActivity.InsertCommand.Parameters.Add("@Collumn6", SqlDbType.NVarChar).Value = s.Cells["Collumn6"].Value.ToString();
                                daActivity.InsertCommand.Parameters.Add("@Collumn7", SqlDbType.NVarChar).Value = s.Cells["Collumn7"].Value.ToString();
                                daActivity.InsertCommand.Parameters.Add("@Collumn8", SqlDbType.NVarChar).Value = s.Cells["Collumn8"].Value.ToString();
                                daActivity.InsertCommand.Parameters.Add("@Collumn9", SqlDbType.NVarChar).Value = s.Cells["Collumn9"].Value.ToString();
                                daActivity.InsertCommand.Parameters.Add("@Collumn10", SqlDbType.NVarChar).Value = s.Cells["Collumn10"].Value.ToString();
                                daActivity.InsertCommand.Parameters.Add("@Collumn11", SqlDbType.NVarChar).Value = s.Cells["Collumn11"].Value.ToString();
                                daActivity.InsertCommand.Parameters.Add("@Collumn12", SqlDbType.NVarChar).Value = s.Cells["Collumn12"].Value.ToString();
                                daActivity.InsertCommand.Parameters.Add("@Collumn13", SqlDbType.NVarChar).Value = s.Cells["Collumn13"].Value.ToString();
                                daActivity.InsertCommand.Parameters.Add("@Collumn14", SqlDbType.NVarChar).Value = s.Cells["Collumn14"].Value.ToString();
                                daActivity.InsertCommand.Parameters.Add("@Collumn15", SqlDbType.NVarChar).Value = s.Cells["Collumn15"].Value.ToString();
                                daActivity.InsertCommand.Parameters.Add("@Collumn16", SqlDbType.NVarChar).Value = s.Cells["Collumn16"].Value.ToString();
                                daActivity.InsertCommand.Parameters.Add("@Collumn17", SqlDbType.NVarChar).Value = s.Cells["Collumn17"].Value.ToString();
                                daActivity.InsertCommand.Parameters.Add("@Collumn18", SqlDbType.NVarChar).Value = s.Cells["Collumn18"].Value.ToString();
                                daActivity.InsertCommand.Parameters.Add("@Collumn19", SqlDbType.NVarChar).Value = s.Cells["Collumn19"].Value.ToString();
                                daActivity.InsertCommand.Parameters.Add("@Collumn20", SqlDbType.NVarChar).Value = s.Cells["Collumn20"].Value.ToString();
                                daActivity.InsertCommand.Parameters.Add("@DataInputID", SqlDbType.NVarChar).Value = "";
                                // DataID links the OUT activity to the item row whose stock was
                                // just reduced.
                                daActivity.InsertCommand.Parameters.Add("@DataID", SqlDbType.NVarChar).Value = s.Cells["ID"].Value.ToString();
                                daActivity.InsertCommand.Parameters.Add("@Year", SqlDbType.NVarChar).Value = DateTime.Now.ToString("yyyy");
                                daActivity.InsertCommand.Parameters.Add("@supplierID", SqlDbType.NVarChar).Value = s.Cells["supplierID"].Value.ToString();
                                daActivity.InsertCommand.Parameters.Add("@manufacturerID", SqlDbType.NVarChar).Value = s.Cells["manufacturerID"].Value.ToString();
                                daActivity.InsertCommand.Parameters.Add("@typeID", SqlDbType.NVarChar).Value = s.Cells["typeID"].Value.ToString();
                                daActivity.InsertCommand.Parameters.Add("@InfoDate", SqlDbType.Date).Value = DBNull.Value;
                                // Joins the transaction already holding this row's stock update.
                                daActivity.InsertCommand.Transaction = tr;
                                daActivity.InsertCommand.ExecuteNonQuery();
                                // Both the reduced stock and its history row become visible
                                // together at this point.
                                tr.Commit();
                                }
                                finally
                                {
                                // Closing here also discards the update if Commit was not reached.
                                cs.Close();
                                }
                                // Runs after each row, outside the transaction.
                                update();
                            }
                        }
                        #endregion
                    }
                }
                #endregion
            }
#region Order
            // Orders are saved only while the status reads OPEN. listActivity_Click sets that when
            // ORDER is clicked, but the user can change it afterwards, and an empty status was
            // turned into CLOSED at the top.
            if ((listActivity.Text == "ORDER")&&(cmbStatus.Text == "OPEN"))
            {
                //user confirmation
                DialogResult result = MessageBox.Show(confirm, saving, MessageBoxButtons.YesNo);
                // A No skips the order rows but not the final refresh.
                if (result == DialogResult.Yes)
                {
                    //if amount not selected
                    if (amount.Text == "")
                    {
                        // An amount is required for orders too, although stock is not touched.
                        MessageBox.Show(checkamount, warning);
                    }
                    else
                    {
                        //for each code selected in datagridview
                        foreach (DataGridViewRow s in dg.SelectedRows)
                        {
                            //for each code selected in datagridview
                            //data input in storageactivity table for each code
                            daActivity.InsertCommand = new SqlCommand("INSERT INTO StorageActivity VALUES (@Code, @Date, @Time, @Amount, @SN, @Supplier, @Manufacturer, @Type, @Tax, @Purchase, @Selling, @VAT, @Discount, @Remark, @DataBaseUser, @Description, @Solution, @Activity, @OtherActivity, @Status, @Pattern, @PatternID, @Collumn1, @Collumn2, @Collumn3, @Collumn4, @Collumn5, @Collumn6, @Collumn7, @Collumn8, @Collumn9, @Collumn10, @Collumn11, @Collumn12, @Collumn13, @Collumn14, @Collumn15, @Collumn16, @Collumn17, @Collumn18, @Collumn19, @Collumn20, @DataInputID, @DataID, @Year, @supplierID, @manufacturerID, @typeID, @InfoDate)", cs);
                            // Orders leave StorageDetails untouched: only an activity row is
                            // inserted, recording the ordered amount against the row's item.
                            daActivity.InsertCommand.Parameters.Add("@Code", SqlDbType.NVarChar).Value = s.Cells["Code"].Value.ToString();
                            // The ordered quantity is stored as typed.
                            daActivity.InsertCommand.Parameters.Add("@Amount", SqlDbType.NVarChar).Value = this.amount.Text;
                            daActivity.InsertCommand.Parameters.Add("@SN", SqlDbType.NVarChar).Value = s.Cells["SN"].Value.ToString();
                            daActivity.InsertCommand.Parameters.Add("@Supplier", SqlDbType.NVarChar).Value = s.Cells["Supplier"].Value.ToString();
                            daActivity.InsertCommand.Parameters.Add("@Manufacturer", SqlDbType.NVarChar).Value = s.Cells["Manufacturer"].Value.ToString();
                            daActivity.InsertCommand.Parameters.Add("@Type", SqlDbType.NVarChar).Value = s.Cells["Type"].Value.ToString();
                            daActivity.InsertCommand.Parameters.Add("@Tax", SqlDbType.NVarChar).Value = s.Cells["Tax"].Value.ToString();
                            daActivity.InsertCommand.Parameters.Add("@Purchase", SqlDbType.NVarChar).Value = s.Cells["Purchase"].Value.ToString();
                            daActivity.InsertCommand.Parameters.Add("@Selling", SqlDbType.NVarChar).Value = s.Cells["Selling"].Value.ToString();
                            daActivity.InsertCommand.Parameters.Add("@VAT", SqlDbType.NVarChar).Value = s.Cells["VAT"].Value.ToString();
                            daActivity.InsertCommand.Parameters.Add("@Discount", SqlDbType.NVarChar).Value = s.Cells["Discount"].Value.ToString();
                            daActivity.InsertCommand.Parameters.Add("@Remark", SqlDbType.NVarChar).Value = s.Cells["Remark"].Value.ToString();
                            // The order carries the session's login date and time like every other
                            // activity row.
                            daActivity.InsertCommand.Parameters.Add("@Date", SqlDbType.Date).Value = maindata.Logindate;
                            daActivity.InsertCommand.Parameters.Add("@Time", SqlDbType.NVarChar).Value = maindata.Logintime;
                            daActivity.InsertCommand.Parameters.Add("@DataBaseUser", SqlDbType.NVarChar).Value = maindata.Username;
                            daActivity.InsertCommand.Parameters.Add("@Description", SqlDbType.NVarChar).Value = txtDescription.Text;
                            daActivity.InsertCommand.Parameters.Add("@Solution", SqlDbType.NVarChar).Value = "";
                            //if action is none
                            if (listActivity.Text == "")
                            {
                                daActivity.InsertCommand.Parameters.Add("@Activity", SqlDbType.NVarChar).Value = "";
                            }
                            else
                            {
                                daActivity.InsertCommand.Parameters.Add("@Activity", SqlDbType.NVarChar).Value = listActivity.Text;
                            }
                            // Normally empty for orders, since clicking any item other than index
                            // 0 clears the box.
                            daActivity.InsertCommand.Parameters.Add("@OtherActivity", SqlDbType.NVarChar).Value = txtOtheractivity.Text;
                            //if status is not selected
                            if (cmbStatus.Text == "")
                            {
                                daActivity.InsertCommand.Parameters.Add("@Status", SqlDbType.NVarChar).Value = "CLOSED";
                            }
                            else
                            {
                                // For this block the status is OPEN, because the branch test
                                // required it.
                                daActivity.InsertCommand.Parameters.Add("@Status", SqlDbType.NVarChar).Value = cmbStatus.Text;
                            }
                            // Pattern text and key match the ones the history procedure is queried
                            // with in the refresh below.
                            daActivity.InsertCommand.Parameters.Add("@Pattern", SqlDbType.NVarChar).Value = Pattern.lt1.Text;
                            daActivity.InsertCommand.Parameters.Add("@PatternID", SqlDbType.NVarChar).Value = maindata.Pattern3;
                            daActivity.InsertCommand.Parameters.Add("@Collumn1", SqlDbType.NVarChar).Value = s.Cells["Collumn1"].Value.ToString();
                            daActivity.InsertCommand.Parameters.Add("@Collumn2", SqlDbType.NVarChar).Value = s.Cells["Collumn2"].Value.ToString();
                            daActivity.InsertCommand.Parameters.Add("@Collumn3", SqlDbType.NVarChar).Value = s.Cells["Collumn3"].Value.ToString();
                            daActivity.InsertCommand.Parameters.Add("@Collumn4", SqlDbType.NVarChar).Value = s.Cells["Collumn4"].Value.ToString();
                            daActivity.InsertCommand.Parameters.Add("@Collumn5", SqlDbType.NVarChar).Value = s.Cells["Collumn5"].Value.ToString();
                            daActivity.InsertCommand.Parameters.Add("@Collumn6", SqlDbType.NVarChar).Value = s.Cells["Collumn6"].Value.ToString();
                            daActivity.InsertCommand.Parameters.Add("@Collumn7", SqlDbType.NVarChar).Value = s.Cells["Collumn7"].Value.ToString();
                            daActivity.InsertCommand.Parameters.Add("@Collumn8", SqlDbType.NVarChar).Value = s.Cells["Collumn8"].Value.ToString();
                            daActivity.InsertCommand.Parameters.Add("@Collumn9", SqlDbType.NVarChar).Value = s.Cells["Collumn9"].Value.ToString();
                            daActivity.InsertCommand.Parameters.Add("@Collumn10", SqlDbType.NVarChar).Value = s.Cells["Collumn10"].Value.ToString();
                            daActivity.InsertCommand.Parameters.Add("@Collumn11", SqlDbType.NVarChar).Value = s.Cells["Collumn11"].Value.ToString();
                            daActivity.InsertCommand.Parameters.Add("@Collumn12", SqlDbType.NVarChar).Value = s.Cells["Collumn12"].Value.ToString();
                            daActivity.InsertCommand.Parameters.Add("@Collumn13", SqlDbType.NVarChar).Value = s.Cells["Collumn13"].Value.ToString();
                            daActivity.InsertCommand.Parameters.Add("@Collumn14", SqlDbType.NVarChar).Value = s.Cells["Collumn14"].Value.ToString();
                            daActivity.InsertCommand.Parameters.Add("@Collumn15", SqlDbType.NVarChar).Value = s.Cells["Collumn15"].Value.ToString();
                            daActivity.InsertCommand.Parameters.Add("@Collumn16", SqlDbType.NVarChar).Value = s.Cells["Collumn16"].Value.ToString();
                            daActivity.InsertCommand.Parameters.Add("@Collumn17", SqlDbType.NVarChar).Value = s.Cells["Collumn17"].Value.ToString();
                            daActivity.InsertCommand.Parameters.Add("@Collumn18", SqlDbType.NVarChar).Value = s.Cells["Collumn18"].Value.ToString();
                            daActivity.InsertCommand.Parameters.Add("@Collumn19", SqlDbType.NVarChar).Value = s.Cells["Collumn19"].Value.ToString();
                            daActivity.InsertCommand.Parameters.Add("@Collumn20", SqlDbType.NVarChar).Value = s.Cells["Collumn20"].Value.ToString();
                            daActivity.InsertCommand.Parameters.Add("@DataInputID", SqlDbType.NVarChar).Value = "";
                            // DataID ties the order to the selected item row even though that row
                            // is not changed.
                            daActivity.InsertCommand.Parameters.Add("@DataID", SqlDbType.NVarChar).Value = s.Cells["ID"].Value.ToString();
                            daActivity.InsertCommand.Parameters.Add("@Year", SqlDbType.NVarChar).Value = DateTime.Now.ToString("yyyy");
                            daActivity.InsertCommand.Parameters.Add("@supplierID", SqlDbType.NVarChar).Value = s.Cells["supplierID"].Value.ToString();
                            daActivity.InsertCommand.Parameters.Add("@manufacturerID", SqlDbType.NVarChar).Value = s.Cells["manufacturerID"].Value.ToString();
                            daActivity.InsertCommand.Parameters.Add("@typeID", SqlDbType.NVarChar).Value = s.Cells["typeID"].Value.ToString();
                            daActivity.InsertCommand.Parameters.Add("@InfoDate", SqlDbType.Date).Value = DBNull.Value;
                            // This insert runs on its own without a transaction, and cs is opened
                            // and closed around the single statement. An exception ends the
                            // handler, and earlier rows are already saved.
                            cs.Open();
                            daActivity.InsertCommand.ExecuteNonQuery();
                            cs.Close();
                            // update() follows each order row as it does in the stock branches.
                            update();
                        }
                    }
                }
            }
            #endregion
            #region Other Activity
            // Matched by the item's text. The free text for it comes from txtOtheractivity, which
            // listActivity_Click shows and focuses only for index 0.
            if (listActivity.Text == "Other activity")
            {
                //user confirmation
                DialogResult result = MessageBox.Show(confirm, saving, MessageBoxButtons.YesNo);
                // A No skips these rows but not the final refresh.
                if (result == DialogResult.Yes)
                {
                    //if status not selected
                    if (cmbStatus.Text == "")
                    {
                        // A status is required for this activity, unlike the amount, which may be
                        // empty and is then stored as an empty string.
                        MessageBox.Show(activitystatus, warning);
                    }
                    else
                    {
                        //for each code selected in datagridview
                        foreach (DataGridViewRow s in dg.SelectedRows)
                        {
                            //for each code selected in datagridview
                            //data input in storageactivity table for each code
                            daActivity.InsertCommand = new SqlCommand("INSERT INTO StorageActivity VALUES (@Code, @Date, @Time, @Amount, @SN, @Supplier, @Manufacturer, @Type, @Tax, @Purchase, @Selling, @VAT, @Discount, @Remark, @DataBaseUser, @Description, @Solution, @Activity, @OtherActivity, @Status, @Pattern, @PatternID, @Collumn1, @Collumn2, @Collumn3, @Collumn4, @Collumn5, @Collumn6, @Collumn7, @Collumn8, @Collumn9, @Collumn10, @Collumn11, @Collumn12, @Collumn13, @Collumn14, @Collumn15, @Collumn16, @Collumn17, @Collumn18, @Collumn19, @Collumn20, @DataInputID, @DataID, @Year, @supplierID, @manufacturerID, @typeID, @InfoDate)", cs);
                            // No stock change: only the activity row is written for each selected
                            // item.
                            daActivity.InsertCommand.Parameters.Add("@Code", SqlDbType.NVarChar).Value = s.Cells["Code"].Value.ToString();
                            // The amount is stored as typed, possibly empty, and it is not
                            // converted or checked here.
                            daActivity.InsertCommand.Parameters.Add("@Amount", SqlDbType.NVarChar).Value = this.amount.Text;
                            daActivity.InsertCommand.Parameters.Add("@SN", SqlDbType.NVarChar).Value = s.Cells["SN"].Value.ToString();
                            daActivity.InsertCommand.Parameters.Add("@Supplier", SqlDbType.NVarChar).Value = s.Cells["Supplier"].Value.ToString();
                            daActivity.InsertCommand.Parameters.Add("@Manufacturer", SqlDbType.NVarChar).Value = s.Cells["Manufacturer"].Value.ToString();
                            daActivity.InsertCommand.Parameters.Add("@Type", SqlDbType.NVarChar).Value = s.Cells["Type"].Value.ToString();
                            daActivity.InsertCommand.Parameters.Add("@Tax", SqlDbType.NVarChar).Value = s.Cells["Tax"].Value.ToString();
                            daActivity.InsertCommand.Parameters.Add("@Purchase", SqlDbType.NVarChar).Value = s.Cells["Purchase"].Value.ToString();
                            daActivity.InsertCommand.Parameters.Add("@Selling", SqlDbType.NVarChar).Value = s.Cells["Selling"].Value.ToString();
                            daActivity.InsertCommand.Parameters.Add("@VAT", SqlDbType.NVarChar).Value = s.Cells["VAT"].Value.ToString();
                            daActivity.InsertCommand.Parameters.Add("@Discount", SqlDbType.NVarChar).Value = s.Cells["Discount"].Value.ToString();
                            daActivity.InsertCommand.Parameters.Add("@Remark", SqlDbType.NVarChar).Value = s.Cells["Remark"].Value.ToString();
                            // Login date and time again, not the moment of saving.
                            daActivity.InsertCommand.Parameters.Add("@Date", SqlDbType.Date).Value = maindata.Logindate;
                            daActivity.InsertCommand.Parameters.Add("@Time", SqlDbType.NVarChar).Value = maindata.Logintime;
                            daActivity.InsertCommand.Parameters.Add("@DataBaseUser", SqlDbType.NVarChar).Value = maindata.Username;
                            daActivity.InsertCommand.Parameters.Add("@Description", SqlDbType.NVarChar).Value = txtDescription.Text;
                            daActivity.InsertCommand.Parameters.Add("@Solution", SqlDbType.NVarChar).Value = "";
                            //if action is none
                            if (listActivity.Text == "")
                            {
                                daActivity.InsertCommand.Parameters.Add("@Activity", SqlDbType.NVarChar).Value = "";
                            }
                            else
                            {
                                // Activity stores "Other activity", while the typed text goes into
                                // OtherActivity below.
                                daActivity.InsertCommand.Parameters.Add("@Activity", SqlDbType.NVarChar).Value = listActivity.Text;
                            }
                            // This is where the typed description of the other activity ends up.
                            daActivity.InsertCommand.Parameters.Add("@OtherActivity", SqlDbType.NVarChar).Value = txtOtheractivity.Text;
                            //if status is not selected
                            if (cmbStatus.Text == "")
                            {
                                daActivity.InsertCommand.Parameters.Add("@Status", SqlDbType.NVarChar).Value = "CLOSED";
                            }
                            else
                            {
                                daActivity.InsertCommand.Parameters.Add("@Status", SqlDbType.NVarChar).Value = cmbStatus.Text;
                            }
                            // Same pattern text and key as the other branches.
                            daActivity.InsertCommand.Parameters.Add("@Pattern", SqlDbType.NVarChar).Value = Pattern.lt1.Text;
                            daActivity.InsertCommand.Parameters.Add("@PatternID", SqlDbType.NVarChar).Value = maindata.Pattern3;
                            daActivity.InsertCommand.Parameters.Add("@Collumn1", SqlDbType.NVarChar).Value = s.Cells["Collumn1"].Value.ToString();
                            daActivity.InsertCommand.Parameters.Add("@Collumn2", SqlDbType.NVarChar).Value = s.Cells["Collumn2"].Value.ToString();
                            daActivity.InsertCommand.Parameters.Add("@Collumn3", SqlDbType.NVarChar).Value = s.Cells["Collumn3"].Value.ToString();
                            daActivity.InsertCommand.Parameters.Add("@Collumn4", SqlDbType.NVarChar).Value = s.Cells["Collumn4"].Value.ToString();
                            daActivity.InsertCommand.Parameters.Add("@Collumn5", SqlDbType.NVarChar).Value = s.Cells["Collumn5"].Value.ToString();
                            daActivity.InsertCommand.Parameters.Add("@Collumn6", SqlDbType.NVarChar).Value = s.Cells["Collumn6"].Value.ToString();
                            daActivity.InsertCommand.Parameters.Add("@Collumn7", SqlDbType.NVarChar).Value = s.Cells["Collumn7"].Value.ToString();
                            daActivity.InsertCommand.Parameters.Add("@Collumn8", SqlDbType.NVarChar).Value = s.Cells["Collumn8"].Value.ToString();
                            daActivity.InsertCommand.Parameters.Add("@Collumn9", SqlDbType.NVarChar).Value = s.Cells["Collumn9"].Value.ToString();
                            daActivity.InsertCommand.Parameters.Add("@Collumn10", SqlDbType.NVarChar).Value = s.Cells["Collumn10"].Value.ToString();
                            daActivity.InsertCommand.Parameters.Add("@Collumn11", SqlDbType.NVarChar).Value = s.Cells["Collumn11"].Value.ToString();
                            daActivity.InsertCommand.Parameters.Add("@Collumn12", SqlDbType.NVarChar).Value = s.Cells["Collumn12"].Value.ToString();
                            daActivity.InsertCommand.Parameters.Add("@Collumn13", SqlDbType.NVarChar).Value = s.Cells["Collumn13"].Value.ToString();
                            daActivity.InsertCommand.Parameters.Add("@Collumn14", SqlDbType.NVarChar).Value = s.Cells["Collumn14"].Value.ToString();
                            daActivity.InsertCommand.Parameters.Add("@Collumn15", SqlDbType.NVarChar).Value = s.Cells["Collumn15"].Value.ToString();
                            daActivity.InsertCommand.Parameters.Add("@Collumn16", SqlDbType.NVarChar).Value = s.Cells["Collumn16"].Value.ToString();
                            daActivity.InsertCommand.Parameters.Add("@Collumn17", SqlDbType.NVarChar).Value = s.Cells["Collumn17"].Value.ToString();
                            daActivity.InsertCommand.Parameters.Add("@Collumn18", SqlDbType.NVarChar).Value = s.Cells["Collumn18"].Value.ToString();
                            daActivity.InsertCommand.Parameters.Add("@Collumn19", SqlDbType.NVarChar).Value = s.Cells["Collumn19"].Value.ToString();
                            daActivity.InsertCommand.Parameters.Add("@Collumn20", SqlDbType.NVarChar).Value = s.Cells["Collumn20"].Value.ToString();
                            daActivity.InsertCommand.Parameters.Add("@DataInputID", SqlDbType.NVarChar).Value = "";
                            // DataID links the entry to the selected item row.
                            daActivity.InsertCommand.Parameters.Add("@DataID", SqlDbType.NVarChar).Value = s.Cells["ID"].Value.ToString();
                            daActivity.InsertCommand.Parameters.Add("@Year", SqlDbType.NVarChar).Value = DateTime.Now.ToString("yyyy");
                            daActivity.InsertCommand.Parameters.Add("@supplierID", SqlDbType.NVarChar).Value = s.Cells["supplierID"].Value.ToString();
                            daActivity.InsertCommand.Parameters.Add("@manufacturerID", SqlDbType.NVarChar).Value = s.Cells["manufacturerID"].Value.ToString();
                            daActivity.InsertCommand.Parameters.Add("@typeID", SqlDbType.NVarChar).Value = s.Cells["typeID"].Value.ToString();
                            daActivity.InsertCommand.Parameters.Add("@InfoDate", SqlDbType.Date).Value = DBNull.Value;
                            // A standalone insert per row, opening and closing cs around it, with
                            // no transaction.
                            cs.Open();
                            daActivity.InsertCommand.ExecuteNonQuery();
                            cs.Close();
                            // update() runs after each inserted row.
                            update();
                        }
                    }
                }
            }
            #endregion
            
            #region 0 +
            // Indexes 4 to 20 of listActivity share one branch that only logs an activity. Items
            // at index 1 to 3 or above 20 are written only if their text matches a test above, and
            // otherwise the click saves nothing but still refreshes. SelectedIndex is -1 when
            // nothing is selected, which matches no test.
            if ((listActivity.SelectedIndex == 4) || (listActivity.SelectedIndex == 5) || (listActivity.SelectedIndex == 6) || (listActivity.SelectedIndex == 7)
                || (listActivity.SelectedIndex == 8) || (listActivity.SelectedIndex == 9) || (listActivity.SelectedIndex == 10) || (listActivity.SelectedIndex == 11)
                || (listActivity.SelectedIndex == 12) || (listActivity.SelectedIndex == 13) || (listActivity.SelectedIndex == 14) || (listActivity.SelectedIndex == 15)
                || (listActivity.SelectedIndex == 16) || (listActivity.SelectedIndex == 17) || (listActivity.SelectedIndex == 18) || (listActivity.SelectedIndex == 19)
                || (listActivity.SelectedIndex == 20))
            {
                //user confirmation
                DialogResult result = MessageBox.Show(confirm, saving, MessageBoxButtons.YesNo);
                // A No skips these rows but not the final refresh.
                if (result == DialogResult.Yes)
                {
                    //if status not selected
                    if (cmbStatus.Text == "")
                    {
                        // As for Other activity, a status must be present while an empty amount is
                        // accepted.
                        MessageBox.Show(activitystatus, warning);
                    }
                    else
                    {
                        //for each code selected in datagridview
                        foreach (DataGridViewRow s in dg.SelectedRows)
                        {
                            //for each code selected in datagridview
                            //data input in storageactivity table for each code
                            daActivity.InsertCommand = new SqlCommand("INSERT INTO StorageActivity VALUES (@Code, @Date, @Time, @Amount, @SN, @Supplier, @Manufacturer, @Type, @Tax, @Purchase, @Selling, @VAT, @Discount, @Remark, @DataBaseUser, @Description, @Solution, @Activity, @OtherActivity, @Status, @Pattern, @PatternID, @Collumn1, @Collumn2, @Collumn3, @Collumn4, @Collumn5, @Collumn6, @Collumn7, @Collumn8, @Collumn9, @Collumn10, @Collumn11, @Collumn12, @Collumn13, @Collumn14, @Collumn15, @Collumn16, @Collumn17, @Collumn18, @Collumn19, @Collumn20, @DataInputID, @DataID, @Year, @supplierID, @manufacturerID, @typeID, @InfoDate)", cs);
                            // No stock change for these items: one activity row per selected item.
                            daActivity.InsertCommand.Parameters.Add("@Code", SqlDbType.NVarChar).Value = s.Cells["Code"].Value.ToString();
                            // Stored as typed, possibly empty.
                            daActivity.InsertCommand.Parameters.Add("@Amount", SqlDbType.NVarChar).Value = this.amount.Text;
                            daActivity.InsertCommand.Parameters.Add("@SN", SqlDbType.NVarChar).Value = s.Cells["SN"].Value.ToString();
                            daActivity.InsertCommand.Parameters.Add("@Supplier", SqlDbType.NVarChar).Value = s.Cells["Supplier"].Value.ToString();
                            daActivity.InsertCommand.Parameters.Add("@Manufacturer", SqlDbType.NVarChar).Value = s.Cells["Manufacturer"].Value.ToString();
                            daActivity.InsertCommand.Parameters.Add("@Type", SqlDbType.NVarChar).Value = s.Cells["Type"].Value.ToString();
                            daActivity.InsertCommand.Parameters.Add("@Tax", SqlDbType.NVarChar).Value = s.Cells["Tax"].Value.ToString();
                            daActivity.InsertCommand.Parameters.Add("@Purchase", SqlDbType.NVarChar).Value = s.Cells["Purchase"].Value.ToString();
                            daActivity.InsertCommand.Parameters.Add("@Selling", SqlDbType.NVarChar).Value = s.Cells["Selling"].Value.ToString();
                            daActivity.InsertCommand.Parameters.Add("@VAT", SqlDbType.NVarChar).Value = s.Cells["VAT"].Value.ToString();
                            daActivity.InsertCommand.Parameters.Add("@Discount", SqlDbType.NVarChar).Value = s.Cells["Discount"].Value.ToString();
                            daActivity.InsertCommand.Parameters.Add("@Remark", SqlDbType.NVarChar).Value = s.Cells["Remark"].Value.ToString();
                            // Login date and time, shared by every row saved in the session.
                            daActivity.InsertCommand.Parameters.Add("@Date", SqlDbType.Date).Value = maindata.Logindate;
                            daActivity.InsertCommand.Parameters.Add("@Time", SqlDbType.NVarChar).Value = maindata.Logintime;
                            daActivity.InsertCommand.Parameters.Add("@DataBaseUser", SqlDbType.NVarChar).Value = maindata.Username;
                            daActivity.InsertCommand.Parameters.Add("@Description", SqlDbType.NVarChar).Value = txtDescription.Text;
                            daActivity.InsertCommand.Parameters.Add("@Solution", SqlDbType.NVarChar).Value = "";
                            //if action is none
                            if (listActivity.Text == "")
                            {
                                daActivity.InsertCommand.Parameters.Add("@Activity", SqlDbType.NVarChar).Value = "";
                            }
                            else
                            {
                                // Activity stores the item's text, so the history shows the chosen
                                // item by name rather than by index.
                                daActivity.InsertCommand.Parameters.Add("@Activity", SqlDbType.NVarChar).Value = listActivity.Text;
                            }
                            // Normally empty, since clicking an item at index 4 or above clears
                            // the box.
                            daActivity.InsertCommand.Parameters.Add("@OtherActivity", SqlDbType.NVarChar).Value = txtOtheractivity.Text;
                            //if status is not selected
                            if (cmbStatus.Text == "")
                            {
                                daActivity.InsertCommand.Parameters.Add("@Status", SqlDbType.NVarChar).Value = "CLOSED";
                            }
                            else
                            {
                                daActivity.InsertCommand.Parameters.Add("@Status", SqlDbType.NVarChar).Value = cmbStatus.Text;
                            }
                            // Same pattern text and key as the other branches.
                            daActivity.InsertCommand.Parameters.Add("@Pattern", SqlDbType.NVarChar).Value = Pattern.lt1.Text;
                            daActivity.InsertCommand.Parameters.Add("@PatternID", SqlDbType.NVarChar).Value = maindata.Pattern3;
                            daActivity.InsertCommand.Parameters.Add("@Collumn1", SqlDbType.NVarChar).Value = s.Cells["Collumn1"].Value.ToString();
                            daActivity.InsertCommand.Parameters.Add("@Collumn2", SqlDbType.NVarChar).Value = s.Cells["Collumn2"].Value.ToString();
                            daActivity.InsertCommand.Parameters.Add("@Collumn3", SqlDbType.NVarChar).Value = s.Cells["Collumn3"].Value.ToString();
                            daActivity.InsertCommand.Parameters.Add("@Collumn4", SqlDbType.NVarChar).Value = s.Cells["Collumn4"].Value.ToString();
                            daActivity.InsertCommand.Parameters.Add("@Collumn5", SqlDbType.NVarChar).Value = s.Cells["Collumn5"].Value.ToString();
                            daActivity.InsertCommand.Parameters.Add("@Collumn6", SqlDbType.NVarChar).Value = s.Cells["Collumn6"].Value.ToString();
                            daActivity.InsertCommand.Parameters.Add("@Collumn7", SqlDbType.NVarChar).Value = s.Cells["Collumn7"].Value.ToString();
                            daActivity.InsertCommand.Parameters.Add("@Collumn8", SqlDbType.NVarChar).Value = s.Cells["Collumn8"].Value.ToString();
                            daActivity.InsertCommand.Parameters.Add("@Collumn9", SqlDbType.NVarChar).Value = s.Cells["Collumn9"].Value.ToString();
                            daActivity.InsertCommand.Parameters.Add("@Collumn10", SqlDbType.NVarChar).Value = s.Cells["Collumn10"].Value.ToString();
                            daActivity.InsertCommand.Parameters.Add("@Collumn11", SqlDbType.NVarChar).Value = s.Cells["Collumn11"].Value.ToString();
                            daActivity.InsertCommand.Parameters.Add("@Collumn12", SqlDbType.NVarChar).Value = s.Cells["Collumn12"].Value.ToString();
                            daActivity.InsertCommand.Parameters.Add("@Collumn13", SqlDbType.NVarChar).Value = s.Cells["Collumn13"].Value.ToString();
                            daActivity.InsertCommand.Parameters.Add("@Collumn14", SqlDbType.NVarChar).Value = s.Cells["Collumn14"].Value.ToString();
                            daActivity.InsertCommand.Parameters.Add("@Collumn15", SqlDbType.NVarChar).Value = s.Cells["Collumn15"].Value.ToString();
                            daActivity.InsertCommand.Parameters.Add("@Collumn16", SqlDbType.NVarChar).Value = s.Cells["Collumn16"].Value.ToString();
                            daActivity.InsertCommand.Parameters.Add("@Collumn17", SqlDbType.NVarChar).Value = s.Cells["Collumn17"].Value.ToString();
                            daActivity.InsertCommand.Parameters.Add("@Collumn18", SqlDbType.NVarChar).Value = s.Cells["Collumn18"].Value.ToString();
                            daActivity.InsertCommand.Parameters.Add("@Collumn19", SqlDbType.NVarChar).Value = s.Cells["Collumn19"].Value.ToString();
                            daActivity.InsertCommand.Parameters.Add("@Collumn20", SqlDbType.NVarChar).Value = s.Cells["Collumn20"].Value.ToString();
                            daActivity.InsertCommand.Parameters.Add("@DataInputID", SqlDbType.NVarChar).Value = "";
                            // DataID links the entry to the selected item row.
                            daActivity.InsertCommand.Parameters.Add("@DataID", SqlDbType.NVarChar).Value = s.Cells["ID"].Value.ToString();
                            daActivity.InsertCommand.Parameters.Add("@Year", SqlDbType.NVarChar).Value = DateTime.Now.ToString("yyyy");
                            daActivity.InsertCommand.Parameters.Add("@supplierID", SqlDbType.NVarChar).Value = s.Cells["supplierID"].Value.ToString();
                            daActivity.InsertCommand.Parameters.Add("@manufacturerID", SqlDbType.NVarChar).Value = s.Cells["manufacturerID"].Value.ToString();
                            daActivity.InsertCommand.Parameters.Add("@typeID", SqlDbType.NVarChar).Value = s.Cells["typeID"].Value.ToString();
                            daActivity.InsertCommand.Parameters.Add("@InfoDate", SqlDbType.Date).Value = DBNull.Value;
                            // Standalone insert with no transaction; cs must be closed before Open
                            // is called here.
                            cs.Open();
                            daActivity.InsertCommand.ExecuteNonQuery();
                            cs.Close();
                            // update() runs after each inserted row, as in every other branch.
                            update();
                        }
                    }
                }
            }
            #endregion

            //update pattern page with pagination returning page to 1 and refill - refresh
            page.Text = "1";
            // dsData is emptied so the old rows are not kept alongside the reloaded page, because
            // Fill adds rows to the existing table.
            dsData.Clear();
            // The command is built here directly, not through PagedData.Fill, with the page size
            // fixed at 25 and the current pattern key. Text and date filters are ignored, so the
            // grid shows the plain first page after every save.
            SqlCommand cmdPattern = new SqlCommand("storagedetails_proc", cs);
            cmdPattern.CommandType = System.Data.CommandType.StoredProcedure;
            SqlParameter paramPattern = new SqlParameter("@PageNum", SqlDbType.Int);
            SqlParameter paramPattern1 = new SqlParameter("@PageSize", SqlDbType.Int);
            // Size -1 makes @patternid an nvarchar(max) parameter.
            SqlParameter paramPattern2 = new SqlParameter("@patternid", SqlDbType.NVarChar, -1);
            // All three parameters are declared InputOutput, so the procedure may write values
            // back into them.
            paramPattern.Direction = ParameterDirection.InputOutput;
            paramPattern1.Direction = ParameterDirection.InputOutput;
            paramPattern2.Direction = ParameterDirection.InputOutput;
            // page.Text is "1" here, and the Int parameter takes the string and converts it when
            // the command runs.
            paramPattern.Value = page.Text;
            paramPattern1.Value = "25";
            paramPattern2.Value = maindata.Pattern3;
            cmdPattern.Parameters.Add(paramPattern);
            cmdPattern.Parameters.Add(paramPattern1);
            cmdPattern.Parameters.Add(paramPattern2);
            // daData's select command is replaced by this one until something sets it again.
            daData.SelectCommand = cmdPattern;
            dsData.Clear();
            // Fill opens cs when it is closed and closes it afterwards, and the branches above
            // leave it closed on their normal paths.
            daData.Fill(dsData, "StorageDetails");
            DataBS.DataSource = dsData.Tables["StorageDetails"];
            source();
            // count() replaces nlast with the full count, matching the unfiltered page just
            // loaded, even if a search or date filter had set it before.
            count();
            records();
            records1();

            // The history also returns to page 1, so a drill-down, search or date filter on it
            // gives way to the full first page.
            page1.Text = "1";
            // Same fixed page size of 25 and pattern key as the items command above.
            SqlCommand cmd = new SqlCommand("storagehistory_proc", cs);
            cmd.CommandType = System.Data.CommandType.StoredProcedure;
            SqlParameter param = new SqlParameter("@PageNum", SqlDbType.Int);
            SqlParameter param1 = new SqlParameter("@PageSize", SqlDbType.Int);
            SqlParameter param2 = new SqlParameter("@patternid", SqlDbType.NVarChar, -1);
            param.Direction = ParameterDirection.InputOutput;
            param1.Direction = ParameterDirection.InputOutput;
            param2.Direction = ParameterDirection.InputOutput;
            param.Value = page1.Text;
            param1.Value = "25";
            param2.Value = maindata.Pattern3;
            cmd.Parameters.Add(param);
            cmd.Parameters.Add(param1);
            cmd.Parameters.Add(param2);
            // daActivity's select command is replaced in the same way as daData's.
            daActivity.SelectCommand = cmd;
            // Cleared before filling so the history table holds only the reloaded page.
            dsActivity.Clear();
            daActivity.Fill(dsActivity, "StorageActivity");
            ActivityBS.DataSource = dsActivity.Tables["StorageActivity"];
            source1();
            // nlast1 becomes the full history count, matching the unfiltered page now shown.
            count1();
            // records1 runs again now that the history table is rebound. Focus then returns to dg,
            // Main.btn1 is clicked and paint() handles the new history rows.
            records1();

            //focus to datagridview
            this.ActiveControl = dg;

            //pattern select in main interface - refresh
            Main.btn1.PerformClick();

            //update multilanguage
            paint();
        }
    }
}
