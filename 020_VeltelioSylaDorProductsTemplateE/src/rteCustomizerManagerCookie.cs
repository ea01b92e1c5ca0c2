/*
 * Wraps an int customizer cookie with explicit conversions to and from int. The default value is
 * -1, and is_valid accepts only zero or more.
 */
namespace Veltelio.SylaDor.Products.TemplateEditor
{
	/// <summary>
	/// Cookie value identifying a customizer; negative values are invalid.
	/// </summary>
	internal class rteCustomizerManagerCookie
	{
		private int m_value;

		public rteCustomizerManagerCookie()
		{
			m_value = -1;
		}

		public rteCustomizerManagerCookie(int new_val)
		{
			m_value = new_val;
		}

		public static explicit operator rteCustomizerManagerCookie(int new_val)
		{
			return new rteCustomizerManagerCookie(new_val);
		}

		public static explicit operator int(rteCustomizerManagerCookie cookie)
		{
			return cookie.m_value;
		}

		public bool is_valid()
		{
			// Zero counts as valid.
			if( m_value <= -1 )
			{
				return false;
			}
			else
			{
				return true;
			}
		}

	}
}
