/*
 * Holds one image record as plain fields behind get/set properties, with no logic. Cid is a string
 * while proid, sty and Sort are ints, so matching Cid against the int cid of MelriTec_Sort needs a
 * conversion.
 */
using System;

namespace MelriTec.Model
{
	/// <summary>
	/// MelriTec_Img 的摘要说明。
	/// </summary>
	public class MelriTec_Img
	{		
		private int _id;
		private string _cid;
		private int _proid;
		private int _sty;
		private int _sort;
		private string _imgurl;
		/// <summary>
		/// dateandtime stays DateTime.MinValue unless set, since the constructor assigns nothing.
		/// </summary>
		private DateTime _dateandtime;
		
		public MelriTec_Img(){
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

		public int Sort 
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

		public string imgurl 
		{
			get 
			{
				return _imgurl;
			}
			set 
			{
				_imgurl = value;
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
