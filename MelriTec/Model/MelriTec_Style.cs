/*
 * Holds one display style record as plain fields behind get/set properties: colours, image paths,
 * CSS strings, text blocks and titles. Only DisBrand differs. It exposes an int field as a string
 * through the Visual Basic runtime conversions, so callers read and write it as text while the
 * object stores a number.
 */
using System;

namespace MelriTec.Model
{
	/// <summary>
	/// MelriTec_Style 的摘要说明。
	/// </summary>
	public class MelriTec_Style
	{		
		private int _id;
		/// <summary>
		/// Colour and size values are kept as raw strings, and nothing here checks their format.
		/// </summary>
		private string _bg_color;
		private string _bg_img;
		private string _title_color;
		private string _font_color;
		private string _font_size;
		private string _border_color;
		/// <summary>
		/// dateandtime stays DateTime.MinValue unless set, since the constructor assigns nothing.
		/// </summary>
		private DateTime _dateandtime;
		/// <summary>
		/// css, csscharacter, csscommon, cssform, csslayout and csstable are independent strings,
		/// and none is built from the others.
		/// </summary>
		private string _css;
		private string _csscharacter;
		private string _csscommon;
		private string _templates;
		private string _cssform;
		private string _csslayout;
		private string _csstable;
		private string _logo;
		private string _banner;
		private string _notice;
		private string _tips;
		/// <summary>
		/// Title_brannd, Title_Notice and Title_Tips are kept apart from the Notice and Tips text.
		/// Nothing here pairs a title with its text.
		/// </summary>
		private string _title_brannd;
		private string _title_notice;
		private string _title_tips;
		private string _nickname;
		/// <summary>
		/// Starts at 0, so DisBrand reads back as "0" until it is set.
		/// </summary>
		private int _disbrand; //显示品牌
		private string _imgurl;

		public MelriTec_Style(){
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

		public string bg_color 
		{
			get 
			{
				return _bg_color;
			}
			set 
			{
				_bg_color = value;
			}
		}

		public string bg_img 
		{
			get 
			{
				return _bg_img;
			}
			set 
			{
				_bg_img = value;
			}
		}

		public string title_color 
		{
			get 
			{
				return _title_color;
			}
			set 
			{
				_title_color = value;
			}
		}

		public string font_color 
		{
			get 
			{
				return _font_color;
			}
			set 
			{
				_font_color = value;
			}
		}

		public string font_size 
		{
			get 
			{
				return _font_size;
			}
			set 
			{
				_font_size = value;
			}
		}

		public string border_color 
		{
			get 
			{
				return _border_color;
			}
			set 
			{
				_border_color = value;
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

		public string css 
		{
			get 
			{
				return _css;
			}
			set 
			{
				_css = value;
			}
		}

		public string csscharacter 
		{
			get 
			{
				return _csscharacter;
			}
			set 
			{
				_csscharacter = value;
			}
		}

		public string csscommon 
		{
			get 
			{
				return _csscommon;
			}
			set 
			{
				_csscommon = value;
			}
		}

		public string templates 
		{
			get 
			{
				return _templates;
			}
			set 
			{
				_templates = value;
			}
		}

		public string cssform 
		{
			get 
			{
				return _cssform;
			}
			set 
			{
				_cssform = value;
			}
		}

		public string csslayout 
		{
			get 
			{
				return _csslayout;
			}
			set 
			{
				_csslayout = value;
			}
		}

		public string csstable 
		{
			get 
			{
				return _csstable;
			}
			set 
			{
				_csstable = value;
			}
		}

		public string Logo 
		{
			get 
			{
				return _logo;
			}
			set 
			{
				_logo = value;
			}
		}

		public string Banner 
		{
			get 
			{
				return _banner;
			}
			set 
			{
				_banner = value;
			}
		}

		public string Notice 
		{
			get 
			{
				return _notice;
			}
			set 
			{
				_notice = value;
			}
		}

		public string Tips 
		{
			get 
			{
				return _tips;
			}
			set 
			{
				_tips = value;
			}
		}

		public string Title_brannd 
		{
			get 
			{
				return _title_brannd;
			}
			set 
			{
				_title_brannd = value;
			}
		}

		public string Title_Notice 
		{
			get 
			{
				return _title_notice;
			}
			set 
			{
				_title_notice = value;
			}
		}

		public string Title_Tips 
		{
			get 
			{
				return _title_tips;
			}
			set 
			{
				_title_tips = value;
			}
		}

		public string Nickname 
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

		public string DisBrand 
		{
			get 
			{
				// Turns the stored int into text on each read. For example, 1 becomes "1".
				return Microsoft.VisualBasic.CompilerServices.Conversions.ToString(_disbrand);
			}
			set 
			{
				// Parses the incoming text with the Visual Basic conversion rules, so "1" stores
				// 1. Text that cannot be read as a number throws before the assignment, which
				// leaves the field unchanged.
				_disbrand = Microsoft.VisualBasic.CompilerServices.Conversions.ToInteger(value);
			}
		}

     public string Imgurl 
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

	}
}
