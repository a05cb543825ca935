/*
 * Declares a fixed set of Windows Forms controls as public static fields of the partial
 * DataActivity form: one button, one panel, forty-two text boxes and one list box. Because they
 * are static, each control is built once when the class is first initialized and is shared by
 * every DataActivity instance rather than owned by a single window. These declarations only
 * construct the controls with default settings, so any layout, text or event wiring happens
 * elsewhere. A Windows Forms control has only one parent at a time, so adding one of these to a
 * second container takes it out of the first.
 */
using System.Windows.Forms;
using Microsoft.VisualBasic;
using System.Management;
using System.Data.SqlClient;

namespace User
{
    public partial class DataActivity : System.Windows.Forms.Form
    {
        #region VAR_DECELERATION_Three
        /// <summary>
        /// The same Button object outlives each form instance, so Click handlers attached on every
        /// opening stay attached and would pile up unless they are removed first.
        /// </summary>
        public static Button close = new Button();
        /// <summary>
        /// If a form that holds this panel in its Controls collection is disposed, the panel and
        /// its children are disposed with it, and putting them on a later form would then fail with
        /// an ObjectDisposedException.
        /// </summary>
        public static Panel panel = new Panel();
        /// <summary>
        /// The text boxes t1 to t42 are separate fields rather than an array, so any code that
        /// handles them as a group has to name each one.
        /// </summary>
        public static System.Windows.Forms.TextBox t1 = new System.Windows.Forms.TextBox();
        public static System.Windows.Forms.TextBox t2 = new System.Windows.Forms.TextBox();
        public static System.Windows.Forms.TextBox t3 = new System.Windows.Forms.TextBox();
        public static System.Windows.Forms.TextBox t4 = new System.Windows.Forms.TextBox();
        public static System.Windows.Forms.TextBox t5 = new System.Windows.Forms.TextBox();
        public static System.Windows.Forms.TextBox t6 = new System.Windows.Forms.TextBox();
        public static System.Windows.Forms.TextBox t7 = new System.Windows.Forms.TextBox();
        public static System.Windows.Forms.TextBox t8 = new System.Windows.Forms.TextBox();
        public static System.Windows.Forms.TextBox t9 = new System.Windows.Forms.TextBox();
        public static System.Windows.Forms.TextBox t10 = new System.Windows.Forms.TextBox();
        public static System.Windows.Forms.TextBox t11 = new System.Windows.Forms.TextBox();
        public static System.Windows.Forms.TextBox t12 = new System.Windows.Forms.TextBox();
        public static System.Windows.Forms.TextBox t13 = new System.Windows.Forms.TextBox();
        public static System.Windows.Forms.TextBox t14 = new System.Windows.Forms.TextBox();
        public static System.Windows.Forms.TextBox t15 = new System.Windows.Forms.TextBox();
        public static System.Windows.Forms.TextBox t16 = new System.Windows.Forms.TextBox();
        public static System.Windows.Forms.TextBox t17 = new System.Windows.Forms.TextBox();
        public static System.Windows.Forms.TextBox t18 = new System.Windows.Forms.TextBox();
        public static System.Windows.Forms.TextBox t19 = new System.Windows.Forms.TextBox();
        public static System.Windows.Forms.TextBox t20 = new System.Windows.Forms.TextBox();
        public static System.Windows.Forms.TextBox t21 = new System.Windows.Forms.TextBox();
        public static System.Windows.Forms.TextBox t22 = new System.Windows.Forms.TextBox();
        public static System.Windows.Forms.TextBox t23 = new System.Windows.Forms.TextBox();
        public static System.Windows.Forms.TextBox t24 = new System.Windows.Forms.TextBox();
        public static System.Windows.Forms.TextBox t25 = new System.Windows.Forms.TextBox();
        public static System.Windows.Forms.TextBox t26 = new System.Windows.Forms.TextBox();
        public static System.Windows.Forms.TextBox t27 = new System.Windows.Forms.TextBox();
        public static System.Windows.Forms.TextBox t28 = new System.Windows.Forms.TextBox();
        public static System.Windows.Forms.TextBox t29 = new System.Windows.Forms.TextBox();
        public static System.Windows.Forms.TextBox t30 = new System.Windows.Forms.TextBox();
        public static System.Windows.Forms.TextBox t31 = new System.Windows.Forms.TextBox();
        public static System.Windows.Forms.TextBox t32 = new System.Windows.Forms.TextBox();
        public static System.Windows.Forms.TextBox t33 = new System.Windows.Forms.TextBox();
        public static System.Windows.Forms.TextBox t34 = new System.Windows.Forms.TextBox();
        public static System.Windows.Forms.TextBox t35 = new System.Windows.Forms.TextBox();
        public static System.Windows.Forms.TextBox t36 = new System.Windows.Forms.TextBox();
        public static System.Windows.Forms.TextBox t37 = new System.Windows.Forms.TextBox();
        public static System.Windows.Forms.TextBox t38 = new System.Windows.Forms.TextBox();
        public static System.Windows.Forms.TextBox t39 = new System.Windows.Forms.TextBox();
        public static System.Windows.Forms.TextBox t40 = new System.Windows.Forms.TextBox();
        public static System.Windows.Forms.TextBox t41 = new System.Windows.Forms.TextBox();
        public static System.Windows.Forms.TextBox t42 = new System.Windows.Forms.TextBox();

        /// <summary>
        /// The Items collection of this shared ListBox carries over between form instances, so
        /// entries added through one window stay until they are cleared.
        /// </summary>
        public static System.Windows.Forms.ListBox list = new System.Windows.Forms.ListBox();
        #endregion

    }
}
