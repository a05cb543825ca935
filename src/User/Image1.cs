using System;
using System.Data;
using System.Data.SqlClient;
using System.Drawing;
using System.IO;
using System.Windows.Forms;

namespace User
{
    public partial class Image1 : Form
    {
        DataSet dsData = new DataSet();
        SqlConnection cs = new SqlConnection(Login.ip.Text);
        SqlDataAdapter daData = new SqlDataAdapter();
        BindingSource DataBS = new BindingSource();

        public Image1()
        {
            InitializeComponent();
            
        }
        private void Image1_Load(object sender, EventArgs e)
        {
            if (image.Image != null) image.Image.Dispose(); //get rid of any existing image in the control
            SqlCommand cmd = new SqlCommand("ReadImage_proc", cs); //connect to the database
            cmd.CommandType = CommandType.StoredProcedure;
            cmd.Parameters.Add("@imgId", SqlDbType.Int).Value = Properties.Settings.Default.dgID;
            SqlDataAdapter da = new SqlDataAdapter(cmd);
            DataTable dt = new DataTable();
            try
            {
                //open the database
                if (cs.State == ConnectionState.Closed) cs.Open();
                //Load the image data from the database
                da.Fill(dt);
                //check to make sure an image was actually retrieved from the database
                if (dt.Rows.Count > 0)
                {
                    //get the image as an array of bytes
                    object o = dt.Rows[0]["Image"];
                    if (o != DBNull.Value)
                    {
                        //Convert the byte array into a Stream object
                        MemoryStream ms = new MemoryStream((byte[])o);
                        //Load the image from the stream into the picture box
                        image.Image = Image.FromStream(ms);
                        //redraw the picturebox
                        image.Refresh();
                    }
                }
            }
            catch (Exception ex)
            {
                MessageBox.Show(ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error);
            }
            finally
            {
                //clean up resources
                if (cs.State == ConnectionState.Open) cs.Close();
            }            
        }       

        protected override bool ProcessCmdKey(ref Message msg, Keys keyData)
        {         
            if (keyData == (Keys.Escape))
            {
                this.Close();
                return true;

            }
            else return base.ProcessCmdKey(ref msg, keyData);
        }       

        private void image_MouseDoubleClick(object sender, MouseEventArgs e)
        {
            this.Close();
        }       
    }
}
