using System;

namespace MelriTec.Model
{
	/// <summary>
	/// MelriTec_Guestbook 的摘要说明。
	/// </summary>
	public class MelriTec_Guestbook
	{		
		/// <summary>
		/// One guestbook message; Cid is a string here while MelriTec_Sort and View_Product keep cid
		/// as an int, so values must be converted when moving between them.
		/// </summary>
		private int _id;
		private string _cid;
		private int _proid;
		private int _uid;
		private string _nickname;
		private string _title;
		private string _content;
		/// <summary>
		/// DateTime is a value type, so an unset time reads as DateTime.MinValue rather than null.
		/// </summary>
		private DateTime _dateandtime;
		private string _ip;
		private string _re_content;
		
		public MelriTec_Guestbook(){
		}

		public int id 
		{
			get 
			{
				return _id;
			}
			set 
			{
				_id = value;
			}
		}

		public string Cid 
		{
			get 
			{
				return _cid;
			}
			set 
			{
				_cid = value;
			}
		}

		public int proid 
		{
			get 
			{
				return _proid;
			}
			set 
			{
				_proid = value;
			}
		}

		public int uid 
		{
			get 
			{
				return _uid;
			}
			set 
			{
				_uid = value;
			}
		}

		public string nickname 
		{
			get 
			{
				return _nickname;
			}
			set 
			{
				_nickname = value;
			}
		}

		public string title 
		{
			get 
			{
				return _title;
			}
			set 
			{
				_title = value;
			}
		}

		public string Content 
		{
			get 
			{
				return _content;
			}
			set 
			{
				_content = value;
			}
		}

		public DateTime dateandtime 
		{
			get 
			{
				return _dateandtime;
			}
			set 
			{
				_dateandtime = value;
			}
		}

		public string Ip 
		{
			get 
			{
				return _ip;
			}
			set 
			{
				_ip = value;
			}
		}

		public string Re_Content 
		{
			get 
			{
				return _re_content;
			}
			set 
			{
				_re_content = value;
			}
		}

	}
}
