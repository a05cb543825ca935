namespace User
{
    // The session's data: who logged in, when, the current pattern, the menu captions and the mail server.
    // Filled by Login (and Pattern for the current pattern), read by every form.
    public class ApplicationData
    {
        private static ApplicationData instance;

        public static ApplicationData getInstance()
        {
            if (instance == null)
                instance = new ApplicationData();
            return instance;
        }

        public string Username { get; set; }
        public string FirstName { get; set; }
        public string LastName { get; set; }
        public string Userlevel { get; set; }
        public string Logindate { get; set; }
        public string Logintime { get; set; }
        public int LoginID { get; set; }

        // current pattern (data set): its ID and the saved grid layouts of DataInterface (pattern ID, null if none)
        public string Pattern3 { get; set; }
        public string Txtdgviewcolumn { get; set; }
        public string Txtdgviewcolumn1 { get; set; }

        // menu captions: Amenu1 login log, Amenu2 activities, Bmenu1 records, Bmenu3 history
        public string Amenu1 { get; set; }
        public string Amenu2 { get; set; }
        public string Bmenu1 { get; set; }
        public string Bmenu3 { get; set; }

        // mail: sender addresses (comma-separated), server, port, "true" for SSL
        public string Ml { get; set; }
        public string Smtp { get; set; }
        public string Port { get; set; }
        public string Ssl { get; set; }
    }
}
