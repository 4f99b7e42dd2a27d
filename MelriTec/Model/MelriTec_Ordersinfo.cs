/*
 * Holds one order line as plain fields behind get/set properties. ordersid and proid are bare ints
 * with no object links, and ProNo and proname sit beside proid as separate strings.
 */
namespace MelriTec.Model
{
	/// <summary>
	/// MelriTec_Ordersinfo 的摘要说明。
	/// </summary>
	public class MelriTec_Ordersinfo
	{		
		private int _id;
		private int _ordersid;
		private int _proid;
		private string _prono;
		private string _proname;
		/// <summary>
		/// Any line total must be worked out by the caller. For example, nums 3 times price 25
		/// gives 75. Nothing here stores or checks that total, and a plain int multiply of large
		/// values can overflow.
		/// </summary>
		private int _nums;
		/// <summary>
		/// An int, unlike the decimal totals in MelriTec_Orders.
		/// </summary>
		private int _price;
		private int _uid;
		private string _ip;
		
		public MelriTec_Ordersinfo(){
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

		public int ordersid 
		{
			get 
			{
				return _ordersid;
			}
			set 
			{
				_ordersid = value;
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

		public string ProNo 
		{
			get 
			{
				return _prono;
			}
			set 
			{
				_prono = value;
			}
		}

		public string proname 
		{
			get 
			{
				return _proname;
			}
			set 
			{
				_proname = value;
			}
		}

		public int nums 
		{
			get 
			{
				return _nums;
			}
			set 
			{
				_nums = value;
			}
		}

		public int price 
		{
			get 
			{
				return _price;
			}
			set 
			{
				_price = value;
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

		public string IP 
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

	}
}
