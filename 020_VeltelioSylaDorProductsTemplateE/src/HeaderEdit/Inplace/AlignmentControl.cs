/*
 * Shows seven image buttons, four for horizontal alignment (justify, left, center, right) and
 * three for vertical alignment (top, middle, bottom), and highlights the current choice in each
 * group. A click finds the button's position in m_alignment_buttons or m_valign_buttons, takes
 * that position as the enum value, and sets the matching Current property, which repaints the
 * group. It then calls the StateChangeEvent delegate with both values. The static helpers map
 * between these enums and the align and valign strings read from an mshtml element through
 * CssMshtml, so a host can seed the control from an element and turn the choice back into those
 * strings.
 */
using System;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;
using mshtml;

namespace Veltelio.SylaDor.Products.TemplateEditor.HeaderEdit.Inplace
{
	/// <summary>
	/// Summary description for AlignmentControl.
	/// </summary>
	public class AlignmentControl : UserControl
	{
		/// <summary>
		/// Static and public, so any change affects every instance the next time DisplayButtonState
		/// runs.
		/// </summary>
		public static	Color	selectColor	= Color.Orange;
		/// <summary>
		/// Событие при изменении выравнивания.
		/// </summary>
		public delegate void AlignChanged( AlignmentType alignment, ValignType valign );

		#region Поля
		private System.Windows.Forms.Button m_right_but;
		/// <summary>
		/// Holds the button images loaded from the resource stream; each button's ImageIndex picks
		/// one.
		/// </summary>
		private System.Windows.Forms.ImageList m_image_list;
		private System.Windows.Forms.Button m_center_but;
		private System.Windows.Forms.Button m_left_but;
		private System.Windows.Forms.Button m_width_but;
		private System.Windows.Forms.Button m_top_but;
		private System.Windows.Forms.Button m_middle_but;
		private System.Windows.Forms.Button m_bottom_but;
		private System.ComponentModel.IContainer components;

		/// <summary>
		/// Changed only through the Current properties, which also repaint the buttons.
		/// </summary>
		AlignmentType	m_current_align;
		ValignType		m_current_valign;

		/// <summary>
		/// Indexed by enum value: left 0, width 1, center 2, right 3. On screen, from x 0, the
		/// order is width, left, center, right, so index and position differ.
		/// </summary>
		Button[]		m_alignment_buttons;
		/// <summary>
		/// Indexed by ValignType: middle 0, top 1, bottom 2, while top is the leftmost button on
		/// screen.
		/// </summary>
		Button[]		m_valign_buttons;

		/// <summary>
		/// This is a plain delegate, not an event, so assigning StateChangeEvent replaces any
		/// earlier handler.
		/// </summary>
		AlignChanged	m_state_change_event;

		/// <summary>
		/// Выравнивание горизонтали.
		/// </summary>
		public enum AlignmentType
		{
			/// <summary>Выравнивание по левому краю.</summary>
			Left = 0,
			/// <summary>Выравнивание по умолчанию.</summary>
			Default = 0,
			/// <summary>Выравнивание по паре краев ячейки.</summary>
			Width = 1,
			/// <summary>Выравнивание по центру.</summary>
			Center = 2,
			/// <summary>Выравнивание по правому краю.</summary>
			Right = 3,
			/// <summary>Число значений выравнивания по горизонтали.</summary>
			Length = 4
		}
		/// <summary>
		/// Выравнивание по вертикали.
		/// </summary>
		public enum ValignType
		{ 
			/// <summary>Выравнивание по центру.</summary>
			Middle = 0,
			/// <summary>Выравнивание по умолчанию.</summary>
			Default = 0,
			/// <summary>Выравнивание по верхнему краю.</summary>
			Top = 1,
			/// <summary>Выравнивание по нижнему краю.</summary>
			Bottom = 2,
			/// <summary>Число значений выравнивания по вертикали.</summary>
			Length = 3
		}
		#endregion //Поля

		public AlignmentControl()
		{
			// This call is required by the Windows.Forms Designer.
			InitializeComponent();

			// Each button's loss of focus is passed on as the control's own LostFocus, so a host
			// that listens to this control is told.
			m_right_but.LostFocus += new EventHandler(subControl_LostFocus);
			m_center_but.LostFocus += new EventHandler(subControl_LostFocus);
			m_left_but.LostFocus += new EventHandler(subControl_LostFocus);
			m_width_but.LostFocus += new EventHandler(subControl_LostFocus);
			m_middle_but.LostFocus += new EventHandler(subControl_LostFocus);
			m_top_but.LostFocus += new EventHandler(subControl_LostFocus);
			m_bottom_but.LostFocus += new EventHandler(subControl_LostFocus);

			// Must run after InitializeComponent has created the buttons. This order is what turns
			// a clicked button into its enum value.
			m_alignment_buttons = new Button[(int)AlignmentType.Length]{ m_left_but, m_width_but, m_center_but, m_right_but };
			m_valign_buttons = new Button[(int)ValignType.Length] { m_middle_but, m_top_but, m_bottom_but };
		}

		//Свойства
		#region Properties
		/// <summary>
		/// Событие при изменении параметров выравнивания.
		/// </summary>
		public AlignChanged StateChangeEvent
		{
			get { return m_state_change_event; }
			set { m_state_change_event = value; }
		}
		/// <summary>
		/// Текущий способ выравнивания по горизонтали.
		/// </summary>
		public AlignmentType CurrentAlignmentType
		{
			get { return m_current_align; }
			set 
			{ 
				m_current_align = value;
				// Walks the values 0 to 3, highlighting the matching button and resetting the
				// others; Default shares 0 with Left, so it is not visited twice.
				for (AlignmentType align = AlignmentType.Left; align < AlignmentType.Length; ++align)
				{
					DisplayButtonState(m_alignment_buttons[(int)align], align == m_current_align);
				}
			}
		}
		/// <summary>
		/// Текущий способ выравнивания по вертикали.
		/// </summary>
		public ValignType CurrentValignType
		{
			get { return m_current_valign; }
			set 
			{ 
				m_current_valign = value;
				// Walks the values 0 to 2 in the same way for the vertical group.
				for (ValignType valign = ValignType.Middle; valign < ValignType.Length; ++valign)
				{
					DisplayButtonState(m_valign_buttons[(int)valign], valign == m_current_valign);
				}
			}
		}

		public override bool Focused
		{
			get
			{
				// True when the control itself or any direct child button holds focus, so focus on
				// a button counts as focus on the control.
				if (base.Focused) return true;
				foreach (Control c in Controls)
					if (c.Focused)
						return true;
				return false;
			}
		}
		#endregion //Свойства

		#region Utils
		/// <summary>
		/// Установить состояние кнопки выравнивания
		/// </summary>
		/// <param name="but">Кнопка</param>
		/// <param name="state">Состояние</param>
		void DisplayButtonState( Button but, bool state )
		{
			// A selected button turns flat and takes selectColor. An unselected one returns to the
			// system control colour with Standard style, not the Popup style the designer sets, so
			// the buttons look different after the first selection.
			if( state == true )
			{
				but.BackColor = selectColor;
				but.FlatStyle = FlatStyle.Flat;
			}
			else
			{
				but.BackColor = Color.FromKnownColor(KnownColor.Control);
				but.FlatStyle = FlatStyle.Standard;
			}
		}
		/// <summary>
		/// Возникает при нажатии кнопки выравнивания.
		/// </summary>
		/// <param name="button">Кнопка.</param>
		void PressAlignBut( Button button )
		{
			//Проверяем до какой кнопки дошли
			if (Array.IndexOf<Button>(m_alignment_buttons, button) != -1)
			{
				// A position found in the alignment group is the enum value; for example,
				// m_center_but at index 2 gives Center.
				AlignmentType align = (AlignmentType)Array.IndexOf<Button>(m_alignment_buttons, button);
				ExecuteAlignmentCommand(align);
			}
			else
			{
				// Any button not in the alignment group is treated as vertical; for example,
				// m_top_but at index 1 gives Top.
				ValignType valign = (ValignType)Array.IndexOf<Button>(m_valign_buttons, button);
				ExecuteValignCommand(valign);
			}
		}

		private void ExecuteValignCommand(ValignType valignType)
		{
			// The property is set before the callback, so the group is repainted and
			// m_current_valign is updated by the time a handler reads the control.
			CurrentValignType = valignType;
			if (m_state_change_event != null)
				m_state_change_event( m_current_align, valignType );
		}

		private void ExecuteAlignmentCommand(AlignmentType alignment)
		{
			CurrentAlignmentType = alignment;
			// Passes the new horizontal value together with the unchanged vertical value, so the
			// handler always receives the full pair.
			if (m_state_change_event != null)
				m_state_change_event( alignment, m_current_valign );
		}

		void subControl_LostFocus(object sender, EventArgs e)
		{
			OnLostFocus(e);
		}
		/// <summary>
		/// Атрибуты HTML для выравнивания.
		/// </summary>
		static string[]	GetAlignAttrs()
		{
			// Each string sits at its enum value, so the lookups in both directions use the same
			// index.
			string[] attrs		= new string[(int)AlignmentType.Length];
			attrs[(int)AlignmentType.Left]		= "left";
			attrs[(int)AlignmentType.Width]		= "justify";
			attrs[(int)AlignmentType.Center]	= "center";
			attrs[(int)AlignmentType.Right]		= "right";
			return attrs;
		}
		/// <summary>
		/// Атрибуты HTML для вертикального выравнивания.
		/// </summary>
		static string[]	GetValignAttrs()
		{
			string[] attrs		= new string[(int)AlignmentType.Length];
			attrs[(int)ValignType.Middle]	= "middle";
			attrs[(int)ValignType.Top]		= "top";
			attrs[(int)ValignType.Bottom]	= "bottom";
			return attrs;
		}
		/// <summary>
		/// Атрибуты.
		/// </summary>
		static string[]		m_align_attrs	= GetAlignAttrs();
		/// <summary>
		/// Built once when the type is first used, and shared by all instances and the static
		/// helpers.
		/// </summary>
		static string[]		m_valign_attrs	= GetValignAttrs();
		/// <summary>
		/// Получить атрибуты выравнивания.
		/// </summary>
		/// <param name="element">Элемент.</param>
		/// <param name="styles">Стили.</param>
		/// <returns>Выравнивание.</returns>
		public static ValignType	GetValignType( IHTMLElement element, CssStyles styles )
		{
			// The attribute is compared with ==, which is ordinal and case-sensitive, so "top"
			// matches index 1 and gives Top, while "Top" does not match. A null or unmatched
			// attribute falls back to Middle.
			string valignAttr		=	CssMshtml.GetStyleAttr( element, CssStatement.AttrPair.Valign, styles );
			if( valignAttr != null )
				for( int i=0; i < m_valign_attrs.Length; ++i )
					if( m_valign_attrs[i] == valignAttr )
						return (ValignType)i;
			return ValignType.Middle;
		}
		/// <summary>
		/// Атрибут выравнивания по вертикали.
		/// </summary>
		/// <param name="valign">Выравнивание.</param>
		/// <returns>Атрибут.</returns>
		public static string		CssValignAttribute( ValignType valign )
		{
			// valign is used directly as the index into the string table.
			return m_valign_attrs[(int)valign];
		}
		/// <summary>
		/// Получить атрибуты выравнивания.
		/// </summary>
		/// <param name="element">Элемент.</param>
		/// <param name="styles">Стили.</param>
		/// <returns>Выравнивание.</returns>
		public static AlignmentType	GetAlignmentType( IHTMLElement element, CssStyles styles )
		{
			// For example, "justify" matches index 1 and returns Width. A null or unknown
			// attribute returns Left, which equals Default.
			string alignmentAttr	=	CssMshtml.GetStyleAttr( element, CssStatement.AttrPair.Align, styles );
			if( alignmentAttr != null )
				for( int i=0; i < m_align_attrs.Length; ++i )
					if( m_align_attrs[i] == alignmentAttr )
						return (AlignmentType)i;
			return AlignmentType.Left;
		}
		/// <summary>
		/// Атрибут выравнивания по горизонтали.
		/// </summary>
		/// <param name="alignment">Выравнивание.</param>
		/// <returns>Атрибут.</returns>
		public static string		CssAlignmentAttribute( AlignmentType alignment )
		{
			// Right gives "right"; any value outside 0 to 3, including Length, throws
			// IndexOutOfRangeException.
			return m_align_attrs[(int)alignment];
		}
		#endregion //Utils
		#region EventsHandlers
		/// <summary>
		/// All seven click handlers hand the sender to PressAlignBut, which works out which button
		/// was pressed.
		/// </summary>
		private void m_right_but_Click(object sender, System.EventArgs e)
		{
			PressAlignBut( (Button)sender );
		}

		private void m_center_but_Click(object sender, System.EventArgs e)
		{
			PressAlignBut( (Button)sender );
		}

		private void m_left_but_Click(object sender, System.EventArgs e)
		{
			PressAlignBut( (Button)sender );
		}

		private void m_width_but_Click(object sender, EventArgs e)
		{
			PressAlignBut( (Button)sender );
		}

		private void m_top_but_Click(object sender, EventArgs e)
		{
			PressAlignBut( (Button)sender );
		}

		private void m_middle_but_Click(object sender, EventArgs e)
		{
			PressAlignBut( (Button)sender );
		}

		private void m_bottom_but_Click(object sender, EventArgs e)
		{
			PressAlignBut( (Button)sender );
		}
		#endregion //EventsHandlers

		#region Component Designer generated code
		/// <summary>
		/// Clean up any resources being used.
		/// </summary>
		protected override void Dispose( bool disposing )
		{
			// components owns the image list, so disposing it releases the images; the child
			// buttons are disposed by the base call.
			if( disposing )
			{
				if( components != null )
					components.Dispose();
			}
			base.Dispose( disposing );
		}

		/// <summary>
		/// Методы Required for Designer - не изменяйте
		/// содержимое этого метода с помощью редактора кода.
		/// </summary>
		private void InitializeComponent()
		{
			this.components = new System.ComponentModel.Container();
			System.Resources.ResourceManager resources = new System.Resources.ResourceManager(typeof(AlignmentControl));
			this.m_right_but = new System.Windows.Forms.Button();
			this.m_image_list = new System.Windows.Forms.ImageList(this.components);
			this.m_center_but = new System.Windows.Forms.Button();
			this.m_left_but = new System.Windows.Forms.Button();
			this.m_width_but = new System.Windows.Forms.Button();
			this.m_top_but = new System.Windows.Forms.Button();
			this.m_middle_but = new System.Windows.Forms.Button();
			this.m_bottom_but = new System.Windows.Forms.Button();
			this.SuspendLayout();
			// 
			// m_right_but
			// 
			this.m_right_but.FlatStyle = System.Windows.Forms.FlatStyle.Popup;
			this.m_right_but.ImageIndex = 3;
			this.m_right_but.ImageList = this.m_image_list;
			this.m_right_but.Location = new System.Drawing.Point(72, 0);
			this.m_right_but.Name = "m_right_but";
			this.m_right_but.Size = new System.Drawing.Size(25, 25);
			this.m_right_but.TabIndex = 8;
			this.m_right_but.Click += new System.EventHandler(this.m_right_but_Click);
			// 
			// m_image_list
			// 
			this.m_image_list.ImageSize = new System.Drawing.Size(20, 20);
			this.m_image_list.ImageStream = ((System.Windows.Forms.ImageListStreamer)(resources.GetObject("m_image_list.ImageStream")));
			this.m_image_list.TransparentColor = System.Drawing.Color.White;
			// 
			// m_center_but
			// 
			this.m_center_but.FlatStyle = System.Windows.Forms.FlatStyle.Popup;
			this.m_center_but.ImageIndex = 0;
			this.m_center_but.ImageList = this.m_image_list;
			this.m_center_but.Location = new System.Drawing.Point(48, 0);
			this.m_center_but.Name = "m_center_but";
			this.m_center_but.Size = new System.Drawing.Size(25, 25);
			this.m_center_but.TabIndex = 9;
			this.m_center_but.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
			this.m_center_but.Click += new System.EventHandler(this.m_center_but_Click);
			// 
			// m_left_but
			// 
			this.m_left_but.FlatStyle = System.Windows.Forms.FlatStyle.Popup;
			this.m_left_but.ImageIndex = 2;
			this.m_left_but.ImageList = this.m_image_list;
			this.m_left_but.Location = new System.Drawing.Point(24, 0);
			this.m_left_but.Name = "m_left_but";
			this.m_left_but.Size = new System.Drawing.Size(25, 25);
			this.m_left_but.TabIndex = 10;
			this.m_left_but.Click += new System.EventHandler(this.m_left_but_Click);
			// 
			// m_width_but
			// 
			this.m_width_but.FlatStyle = System.Windows.Forms.FlatStyle.Popup;
			this.m_width_but.ImageIndex = 1;
			this.m_width_but.ImageList = this.m_image_list;
			this.m_width_but.Location = new System.Drawing.Point(0, 0);
			this.m_width_but.Name = "m_width_but";
			this.m_width_but.Size = new System.Drawing.Size(25, 25);
			this.m_width_but.TabIndex = 11;
			this.m_width_but.TextAlign = System.Drawing.ContentAlignment.TopLeft;
			this.m_width_but.Click += new System.EventHandler(this.m_width_but_Click);
			// 
			// m_top_but
			// 
			this.m_top_but.FlatStyle = System.Windows.Forms.FlatStyle.Popup;
			this.m_top_but.ImageIndex = 4;
			this.m_top_but.ImageList = this.m_image_list;
			this.m_top_but.Location = new System.Drawing.Point(11, 25);
			this.m_top_but.Name = "m_top_but";
			this.m_top_but.Size = new System.Drawing.Size(25, 25);
			this.m_top_but.TabIndex = 15;
			this.m_top_but.TextAlign = System.Drawing.ContentAlignment.TopLeft;
			this.m_top_but.Click += new System.EventHandler(this.m_top_but_Click);
			// 
			// m_middle_but
			// 
			this.m_middle_but.FlatStyle = System.Windows.Forms.FlatStyle.Popup;
			this.m_middle_but.ImageIndex = 5;
			this.m_middle_but.ImageList = this.m_image_list;
			this.m_middle_but.Location = new System.Drawing.Point(35, 25);
			this.m_middle_but.Name = "m_middle_but";
			this.m_middle_but.Size = new System.Drawing.Size(25, 25);
			this.m_middle_but.TabIndex = 14;
			this.m_middle_but.Click += new System.EventHandler(this.m_middle_but_Click);
			// 
			// m_bottom_but
			// 
			this.m_bottom_but.FlatStyle = System.Windows.Forms.FlatStyle.Popup;
			this.m_bottom_but.ImageIndex = 6;
			this.m_bottom_but.ImageList = this.m_image_list;
			this.m_bottom_but.Location = new System.Drawing.Point(59, 25);
			this.m_bottom_but.Name = "m_bottom_but";
			this.m_bottom_but.Size = new System.Drawing.Size(25, 25);
			this.m_bottom_but.TabIndex = 13;
			this.m_bottom_but.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
			this.m_bottom_but.Click += new System.EventHandler(this.m_bottom_but_Click);
			// 
			// AlignmentControl
			// 
			this.Controls.Add(this.m_top_but);
			this.Controls.Add(this.m_middle_but);
			this.Controls.Add(this.m_bottom_but);
			this.Controls.Add(this.m_width_but);
			this.Controls.Add(this.m_left_but);
			this.Controls.Add(this.m_center_but);
			this.Controls.Add(this.m_right_but);
			this.Name = "AlignmentControl";
			this.Size = new System.Drawing.Size(98, 51);
			this.ResumeLayout(false);

		}
		#endregion
	}
}
