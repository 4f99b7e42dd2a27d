/*
 * Holds one order header as plain fields behind get/set properties, with no validation or derived
 * values. sumprice and Actualprice are stored separately, and nothing here computes one from the
 * other or from order lines.
 */
using System;

namespace MelriTec.Model
{
	/// <summary>
	/// MelriTec_Orders 的摘要说明。
	/// </summary>
	public class MelriTec_Orders
	{		
		/// <summary>
		/// Order header; the money fields are decimal, while line prices in MelriTec_Ordersinfo and
		/// product prices are int, so totals computed from lines need a conversion.
		/// </summary>
		private int _id;
		private DateTime _receivedtime;
		/// <summary>
		/// orders is a string kept apart from the int id, and nothing here generates it, checks it
		/// or keeps it unique.
		/// </summary>
		private string _orders;
		private int _uid;
		/// <summary>
		/// pay is free text and is not tied to a MelriTec_Pay row by id.
		/// </summary>
		private string _pay;
		private decimal _sumprice;
		private DateTime _dateandtime;
		/// <summary>
		/// issend, isPay and Deleted are plain ints, so any value is accepted. Nothing links issend
		/// to sendtime, or isPay to PayTime.
		/// </summary>
		private int _issend;
		/// <summary>
		/// Unset times such as sendtime, PayTime, Arrivaltime and receivedtime stay
		/// DateTime.MinValue, so a reader cannot tell an unset time from one deliberately set to
		/// that value.
		/// </summary>
		private DateTime _sendtime;
		private int _isPay;
		private decimal _Actualprice;
		private DateTime _arrivaltime;
		private DateTime _paytime;
		private int _deleted;
		private string _message;
		/// <summary>
		/// name, tel, address and zip live on the order object itself, apart from the same-named
		/// fields of MelriTec_users. Later changes to a user object do not reach an order object.
		/// </summary>
		private string _name;
		private string _tel;
		private string _address;
		private string _zip;
		private string _ip;
		
		public MelriTec_Orders(){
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

		public DateTime receivedtime 
		{
			get 
			{
				return _receivedtime;
			}
			set 
			{
				_receivedtime = value;
			}
		}

		public string orders 
		{
			get 
			{
				return _orders;
			}
			set 
			{
				_orders = value;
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

		public string pay 
		{
			get 
			{
				return _pay;
			}
			set 
			{
				_pay = value;
			}
		}

		public decimal sumprice 
		{
			get 
			{
				return _sumprice;
			}
			set 
			{
				_sumprice = value;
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

		public int issend 
		{
			get 
			{
				return _issend;
			}
			set 
			{
				_issend = value;
			}
		}

		public DateTime sendtime 
		{
			get 
			{
				return _sendtime;
			}
			set 
			{
				_sendtime = value;
			}
		}

		public int isPay 
		{
			get 
			{
				return _isPay;
			}
			set 
			{
				_isPay = value;
			}
		}

		public decimal Actualprice 
		{
			get 
			{
				return _Actualprice;
			}
			set 
			{
				_Actualprice = value;
			}
		}

		public DateTime Arrivaltime 
		{
			get 
			{
				return _arrivaltime;
			}
			set 
			{
				_arrivaltime = value;
			}
		}

		public DateTime PayTime 
		{
			get 
			{
				return _paytime;
			}
			set 
			{
				_paytime = value;
			}
		}

		public int Deleted 
		{
			get 
			{
				return _deleted;
			}
			set 
			{
				_deleted = value;
			}
		}

		public string Message 
		{
			get 
			{
				return _message;
			}
			set 
			{
				_message = value;
			}
		}

		public string name 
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

		public string tel 
		{
			get 
			{
				return _tel;
			}
			set 
			{
				_tel = value;
			}
		}

		public string address 
		{
			get 
			{
				return _address;
			}
			set 
			{
				_address = value;
			}
		}

		public string zip 
		{
			get 
			{
				return _zip;
			}
			set 
			{
				_zip = value;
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

	}
}
