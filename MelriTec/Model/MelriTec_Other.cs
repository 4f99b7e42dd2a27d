/*
 * Holds one record of id, title, content, sort value and timestamp; each public property reads and
 * writes its private field directly, with no checks.
 */
using System;

namespace MelriTec.Model
{
	/// <summary>
	/// MelriTec_Other 的摘要说明。
	/// </summary>
	public class MelriTec_Other
	{		
		private int _id;
		private string _title;
		private string _content;
		private int _sort;
		/// <summary>
		/// Until set, this stays DateTime.MinValue, the strings stay null and both ints stay zero.
		/// </summary>
		private DateTime _dateandtime;
		
		public MelriTec_Other(){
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

		public string content 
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

	}
}
