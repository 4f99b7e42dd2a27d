/*
 * Holds one payment-method entry: an int id, a pay string and an int sort value. All three are
 * plain get/set properties with no checks.
 */
namespace MelriTec.Model
{
	/// <summary>
	/// MelriTec_Pay 的摘要说明。
	/// </summary>
	public class MelriTec_Pay
	{		
		private int _id;
		private string _pay;
		private int _sort;
		
		public MelriTec_Pay(){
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

	}
}
