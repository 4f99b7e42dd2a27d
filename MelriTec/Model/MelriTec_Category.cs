/*
 * Holds one category record as plain fields behind get/set properties, with no checks, defaults or
 * logic. The constructor sets nothing, so strings start null, ints 0 and Dateandtime at
 * DateTime.MinValue until a caller assigns them.
 */
using System;

namespace MelriTec.Model
{
	/// <summary>
	/// MelriTec_Category 的摘要说明。
	/// </summary>
	public class MelriTec_Category
	{		
		private int _id;
		private DateTime _dateandtime;
		private int _display;
		private int _sty;
		private int _fid;
		private string _name;
		/// <summary>
		/// Categorysort and sort are two separate ints, and setting one never changes the other.
		/// </summary>
		private int _categorysort;
		private int _sort;
		/// <summary>
		/// Path, Depth and RootID are stored independently. Nothing here keeps them consistent with
		/// fid or with each other, so a caller that changes one must update the rest itself.
		/// </summary>
		private string _path;
		private int _depth;
		private int _rootid;
		private string _intro;
		/// <summary>
		/// ColumnNums accepts any int, including zero or negatives; no range is enforced.
		/// </summary>
		private int _columnnums;
		
		public MelriTec_Category(){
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

		public DateTime Dateandtime 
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

		public int display 
		{
			get 
			{
				return _display;
			}
			set 
			{
				_display = value;
			}
		}

		public int sty 
		{
			get 
			{
				return _sty;
			}
			set 
			{
				_sty = value;
			}
		}

		public int fid 
		{
			get 
			{
				return _fid;
			}
			set 
			{
				_fid = value;
			}
		}

		public string Name 
		{
			get 
			{
				return _name;
			}
			set 
			{
				_name = value;
			}
		}

		public int Categorysort 
		{
			get 
			{
				return _categorysort;
			}
			set 
			{
				_categorysort = value;
			}
		}

		public int sort 
		{
			get 
			{
				return _sort;
			}
			set 
			{
				_sort = value;
			}
		}

		public string Path 
		{
			get 
			{
				return _path;
			}
			set 
			{
				_path = value;
			}
		}

		public int Depth 
		{
			get 
			{
				return _depth;
			}
			set 
			{
				_depth = value;
			}
		}

		public int RootID 
		{
			get 
			{
				return _rootid;
			}
			set 
			{
				_rootid = value;
			}
		}

		public string Intro 
		{
			get 
			{
				return _intro;
			}
			set 
			{
				_intro = value;
			}
		}

		public int ColumnNums 
		{
			get 
			{
				return _columnnums;
			}
			set 
			{
				_columnnums = value;
			}
		}

	}
}
