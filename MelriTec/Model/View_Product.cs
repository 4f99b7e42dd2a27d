/*
 * Carries one product listing entry as plain get/set fields, and nothing here loads, fills or
 * checks it. Each value stays at its type default until a caller sets it. Compared with
 * MelriTec_Product, some names change case (url, display, brand) and sty becomes an int. Because
 * C# property names are case-sensitive, code that copies between the two by name must match these
 * spellings.
 */
namespace MelriTec.Model
{

	/// <summary>
	/// View_Product 的摘要说明。
	/// </summary>
	public class View_Product
	{		
		/// <summary>
		/// Flattened row joining product fields with a MelriTec_Sort link; id and proid are kept as
		/// separate fields and nothing here makes them equal.
		/// </summary>
		private int _id;
		/// <summary>
		/// The three Field/Field_value string pairs are independent. Nothing requires a value to
		/// have its matching field string.
		/// </summary>
		private string _field1;
		private string _field1_value;
		private string _field2;
		private string _field2_value;
		private string _field3;
		private string _field3_value;
		private string _content;
		private string _prono;
		/// <summary>
		/// hits and buys are plain ints with no increment method, so updating one means reading it,
		/// changing it and setting it back.
		/// </summary>
		private int _hits;
		private int _buys;
		/// <summary>
		/// sty is an int here, while MelriTec_Product.Sty is a string, so a non-numeric product Sty
		/// has no int form to copy into this field.
		/// </summary>
		private int _sty;
		private string _htmlurl;
		private string _url;
		private int _display;
		/// <summary>
		/// Integer here, while MelriTec_Product.Cid is a string.
		/// </summary>
		private int _cid;
		private int _proid;
		/// <summary>
		/// This type has a single sort field, yet both MelriTec_Product and MelriTec_Sort carry
		/// their own sort. Only one of those two values fits here.
		/// </summary>
		private int _sort;
		private string _name;
		/// <summary>
		/// price and zprice are ints, the same as in MelriTec_Product.
		/// </summary>
		private int _price;
		private int _zprice;
		/// <summary>
		/// brand is a free string with no link to the style settings that control showing brands.
		/// </summary>
		private string _brand;
		
		public View_Product(){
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

		public string Field1 
		{
			get 
			{
				return _field1;
			}
			set 
			{
				_field1 = value;
			}
		}

		public string Field1_value 
		{
			get 
			{
				return _field1_value;
			}
			set 
			{
				_field1_value = value;
			}
		}

		public string Field2 
		{
			get 
			{
				return _field2;
			}
			set 
			{
				_field2 = value;
			}
		}

		public string Field2_value 
		{
			get 
			{
				return _field2_value;
			}
			set 
			{
				_field2_value = value;
			}
		}

		public string Field3 
		{
			get 
			{
				return _field3;
			}
			set 
			{
				_field3 = value;
			}
		}

		public string Field3_value 
		{
			get 
			{
				return _field3_value;
			}
			set 
			{
				_field3_value = value;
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

		public int hits 
		{
			get 
			{
				return _hits;
			}
			set 
			{
				_hits = value;
			}
		}

		public int buys 
		{
			get 
			{
				return _buys;
			}
			set 
			{
				_buys = value;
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

		public string htmlurl 
		{
			get 
			{
				return _htmlurl;
			}
			set 
			{
				_htmlurl = value;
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

		public int zprice 
		{
			get 
			{
				return _zprice;
			}
			set 
			{
				_zprice = value;
			}
		}

		public string brand 
		{
			get 
			{
				return _brand;
			}
			set 
			{
				_brand = value;
			}
		}

	}
}
