/*
 * Holds one link row pairing an int cid with an int proid, plus its own sort and sty ints. Nothing
 * here checks that the ids exist or that a cid and proid pair is unique.
 */
namespace MelriTec.Model
{
	/// <summary>
	/// MelriTec_Sort 的摘要说明。
	/// </summary>
	public class MelriTec_Sort
	{		
		private int _id;
		private int _cid;
		private int _proid;
		private int _sort;
		private int _sty;
		
		public MelriTec_Sort(){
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

		public int cid 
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

	}
}
