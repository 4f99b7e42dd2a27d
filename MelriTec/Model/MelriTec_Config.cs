/*
 * Holds one site-wide settings record as plain fields behind get/set properties, with no checks or
 * logic. A new instance leaves every string null and every int 0 until a caller sets them.
 */
namespace MelriTec.Model
{
	/// <summary>
	/// MelriTec_Config 的摘要说明。
	/// </summary>
	public class MelriTec_Config
	{		
		private int _id;
		private string _author;
		private string _icp;
		private string _fooder;
		private string _currency;
		private string _sitename;
		/// <summary>
		/// url is stored exactly as given, with no format check.
		/// </summary>
		private string _url;
		/// <summary>
		/// isclose is an int rather than a bool, so any value is accepted. Nothing here ties it to
		/// closetips, which stays as set whatever isclose holds.
		/// </summary>
		private int _isclose;
		private string _closetips;
		/// <summary>
		/// keywords, Title and Description are independent strings, with no length limit or
		/// trimming applied here.
		/// </summary>
		private string _keywords;
		private string _copyright;
		private string _title;
		private string _description;
		/// <summary>
		/// Holds a style id as a bare int; no link to a MelriTec_Style object is kept or checked
		/// here.
		/// </summary>
		private int _styleid;
		
		/// <summary>
		/// Because the constructor is empty, a fresh object reports null for every string property
		/// until it is filled.
		/// </summary>
		public MelriTec_Config(){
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

		public string Author 
		{
			get 
			{
				return _author;
			}
			set 
			{
				_author = value;
			}
		}

		public string icp 
		{
			get 
			{
				return _icp;
			}
			set 
			{
				_icp = value;
			}
		}

		public string fooder 
		{
			get 
			{
				return _fooder;
			}
			set 
			{
				_fooder = value;
			}
		}

		public string Currency 
		{
			get 
			{
				return _currency;
			}
			set 
			{
				_currency = value;
			}
		}

		public string sitename 
		{
			get 
			{
				return _sitename;
			}
			set 
			{
				_sitename = value;
			}
		}

		public string url 
		{
			get 
			{
				return _url;
			}
			set 
			{
				_url = value;
			}
		}

		public int isclose 
		{
			get 
			{
				return _isclose;
			}
			set 
			{
				_isclose = value;
			}
		}

		public string closetips 
		{
			get 
			{
				return _closetips;
			}
			set 
			{
				_closetips = value;
			}
		}

		public string keywords 
		{
			get 
			{
				return _keywords;
			}
			set 
			{
				_keywords = value;
			}
		}

		public string copyright 
		{
			get 
			{
				return _copyright;
			}
			set 
			{
				_copyright = value;
			}
		}

		public string Title 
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

		public string Description 
		{
			get 
			{
				return _description;
			}
			set 
			{
				_description = value;
			}
		}

		public int StyleID 
		{
			get 
			{
				return _styleid;
			}
			set 
			{
				_styleid = value;
			}
		}

	}
}
