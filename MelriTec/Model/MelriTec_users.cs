/*
 * Holds one user record. Unlike the other model types, its constructor fills every field with a
 * guest-style default, so a fresh instance has no null strings. Both IP fields are read from the
 * current ASP.NET request, which ties construction to code running inside a request. The rest are
 * plain get/set properties with no checks.
 */
using System;
using System.Web;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;

namespace MelriTec.Model
{ 
    public class MelriTec_users
    {
        public MelriTec_users()
        {
            // id and adminid both start at -1 rather than the 0 used for ordersnums, credits,
            // styleid, isonline and loginNums.
            _id = -1;
            // lastvisit and onlineTime each take their own DateAndTime.Now reading, so the two can
            // differ by a few ticks.
            _lastvisit = DateAndTime.Now;
            _ordersnums = 0;
            _credits = 0;
            _email = "";
            // Conversions.ToDate parses fixed text, so an unset bday is a fixed early date rather
            // than DateTime.MinValue.
            _bday = Conversions.ToDate("1900-1-1");
            _styleid = 0;
            _isonline = 0;
            _onlinetime = DateAndTime.Now;
            // userName and nickname start as the same placeholder text, and userPwd as an empty
            // string, so none of these is null on a fresh object.
            _username = "游客";
            _userpwd = "";
            _nickname = "游客";
            _loginnums = 0;
            // sex starts as fixed placeholder text, not null or empty.
            _sex = "未知";
            _adminid = -1;
            // Both IP fields read the remote_addr server variable through HttpContext.Current.
            // Outside a request that context is null and construction fails, so code with no
            // request context cannot create this type.
            _regip = System.Web.HttpContext.Current.Request.ServerVariables["remote_addr"];
            _lastip = System.Web.HttpContext.Current.Request.ServerVariables["remote_addr"];
            // tel, address and zip start as empty strings, unlike the same-named fields of
            // MelriTec_Orders, which start null.
            _tel = "";
            _address = "";
            _zip = "";
        }


        #region  数据属性 
        private int _id;
        private DateTime _lastvisit;
        private int _ordersnums;
        private int _credits;
        private string _email;
        private DateTime _bday;
        private int _styleid;
        /// <summary>
        /// isonline is a plain int, and nothing keeps it in step with onlineTime.
        /// </summary>
        private int _isonline;
        private DateTime _onlinetime;
        private string _username;
        private string _userpwd;
        private string _nickname;
        private int _loginnums;
        private string _sex;
        private int _adminid;
        private string _regip;
        private string _lastip;
        private string _tel;
        private string _address;
        private string _zip;

        public int id
        {
            get { return _id; }
            set { _id = value; }
        }

        public DateTime lastvisit
        {
            get { return _lastvisit; }
            set { _lastvisit = value; }
        }

        public int ordersnums
        {
            get { return _ordersnums; }
            set { _ordersnums = value; }
        }

        public int credits
        {
            get { return _credits; }
            set { _credits = value; }
        }

        public string email
        {
            get { return _email; }
            set { _email = value; }
        }

        public DateTime bday
        {
            get { return _bday; }
            set { _bday = value; }
        }

        public int styleid
        {
            get { return _styleid; }
            set { _styleid = value; }
        }

        public int isonline
        {
            get { return _isonline; }
            set { _isonline = value; }
        }

        public DateTime onlineTime
        {
            get { return _onlinetime; }
            set { _onlinetime = value; }
        }

        public string userName
        {
            get { return _username; }
            set { _username = value; }
        }

        public string userPwd
        {
            get { return _userpwd; }
            set { _userpwd = value; }
        }

        public string nickname
        {
            get { return _nickname; }
            set { _nickname = value; }
        }

        public int loginNums
        {
            get { return _loginnums; }
            set { _loginnums = value; }
        }

        public string sex
        {
            get { return _sex; }
            set { _sex = value; }
        }

        public int adminid
        {
            get { return _adminid; }
            set { _adminid = value; }
        }

        public string regip
        {
            get { return _regip; }
            set { _regip = value; }
        }

        public string lastip
        {
            get { return _lastip; }
            set { _lastip = value; }
        }

        public string tel
        {
            get { return _tel; }
            set { _tel = value; }
        }

        public string address
        {
            get { return _address; }
            set { _address = value; }
        }

        public string zip
        {
            get { return _zip; }
            set { _zip = value; }
        }
        #endregion

    }
}
