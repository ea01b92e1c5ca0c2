/*
 * Presents toggle buttons for single borders and for group border commands over a Borders model
 * that is supplied on each selection change. A click turns its button's position in the buttons
 * array into a Border.Btype. ExecuteBorderCommand then updates the model through SwitchBorder,
 * which reports each change to the callback given to initialize. DisplayBordersState then repaints
 * the highlights from the model. A button's pressed state is kept only as its back colour, and the
 * Line style panel, when it is shown in the holder, supplies the style applied to changed borders.
 */
using System;
using System.Drawing;
using System.ComponentModel;
using System.Windows.Forms;


namespace Veltelio.SylaDor.Products.TemplateEditor.HeaderEdit.Inplace
{
    // Face to edit setup borders
    public class BordersControl : System.Windows.Forms.UserControl, IEditPanelControl
    {
		/// <summary>
		/// Raised once per border change: border carries the new On value and style, and isExternal
		/// and isInternal tell which kind of edge the change is for.
		/// </summary>
		public delegate void BorderChanged(Border border,
			Border.Btype type, bool isExternal, bool isInternal);
		public delegate void SelectionChanged(Borders a_borders);

		public const string panelName = "Borders";
		private System.Windows.Forms.Button allBut;
		private System.Windows.Forms.Button externalBut;
		private System.Windows.Forms.Button internalBut;
		private System.Windows.Forms.Button absentBut;
		private System.Windows.Forms.Button styleBut;
		/// <summary>
		/// Editor that hosts the panels, set by initialize and used to find, show or remove the
		/// Line style panel.
		/// </summary>
		private EditorMain panelHolder = null;
		private BordersControl.BorderChanged stateChangeEvent;
		/// <summary>
		/// The highlight colour doubles as the pressed flag, because IsButtonPressed compares
		/// BackColor with it, so changing it while a button is highlighted makes that button read
		/// as not pressed.
		/// </summary>
		public static Color selectColor = Color.Orange; 
		private System.Windows.Forms.ImageList images;
        private System.Windows.Forms.Button upBut;
        private System.Windows.Forms.Button downBut;
        private System.Windows.Forms.Button leftBut;
        private System.Windows.Forms.Button rightBut;
		private System.ComponentModel.IContainer components;

		private Button[] buttons;
		private Borders borders = null;

		public BordersControl()
		{
			InitializeComponent();
			// Order matters: PressBorderBut casts a button's index here to Border.Btype, and Btype
			// values index back into this array, so the order must follow the Btype numbering.
			Button[] butArray = {rightBut, leftBut, upBut, downBut, 
				   allBut, externalBut, internalBut, absentBut};
			buttons = butArray;
		}

		#region IEditPanelControl implemintation
		/// <summary>
		/// Get panel's name.
		/// </summary>
		public string PanelName
		{
			get {return BordersControl.panelName;}
		}

		/// <summary>
		/// Gets the user control that is the base of the panel.
		/// </summary>
		public UserControl PanelControl
		{
			get { return this; }
		}

		/// <summary>
		/// Check whether the panel should be placed at the upper border of the
		/// editor panel.
		/// </summary>
		public bool DefaultAtUpperBorder
		{
			get { return false; }
		}

		/// <summary>
		/// Check whether the panel should be placed at the left border of the
		/// editor panel.
		/// </summary>
		public bool DefaultAtLeftBorder
		{
			get { return true; }
		}

		#endregion

		/// <summary>
		/// Toggles the Line style panel: removes it when it is shown, otherwise creates and shows a
		/// new one; does nothing until initialize has supplied a holder.
		/// </summary>
		private void styleBut_Click(object sender, System.EventArgs e)
		{
			if(panelHolder == null)
				return;

			LineStyleControl line_style = (LineStyleControl)panelHolder.GetPanel("Line style");

			if(line_style != null)
				panelHolder.RemovePanel("Line style");
			else
			{
				line_style = new LineStyleControl();
				panelHolder.ShowPanel(line_style);
			}

			
		}

		/// <summary>
		/// Must run before any border button is used, since SwitchBorder calls both the callback
		/// and the holder without checking them.
		/// </summary>
		public void initialize(BordersControl.BorderChanged stateChangeEventParam, EditorMain panelHolderParam)
		{
			stateChangeEvent = stateChangeEventParam;
			panelHolder = panelHolderParam;
		}

		/// <summary>
		/// Matches the SelectionChanged delegate, so it can be handed to whatever raises selection
		/// changes.
		/// </summary>
		public void OnSelectionChanged(Borders a_borders)
		{
			CurrentBorders = a_borders;	
		}

		// Setter for borders property
		private Borders CurrentBorders
		{
			set
			{
				borders = value;
				DisplayBordersState();
				// Internal, All and Absent are cleared after the repaint, so right after a new
				// selection only the single borders and External show the model's state.
				DisplayButtonState(buttons[(int)Border.Btype.Internal], false);
				DisplayButtonState(buttons[(int)Border.Btype.All], false);
				DisplayButtonState(buttons[(int)Border.Btype.Absent], false);
			}
		}

		private void DisplayBordersState()
		{
			// Does nothing until a Borders model has been set.
			if(borders == null)
				return;

			// Display states of separate borders
			bool borders_present = true;
			for(Border.Btype type = Border.Btype.Start; (int)type < (int)Border.Btype.SimpleBordersCount; type++)
				borders_present &= DisplayBorderState(buttons[(int)type]);

			// External is highlighted exactly when every single border is on; a missing border
			// counts as off.
			DisplayButtonState(buttons[(int)Border.Btype.External], borders_present);

			// The button at SimpleBordersCount, which the click handler treats as All, cannot stay
			// highlighted once any border is off.
			if(!borders_present)
				DisplayButtonState(buttons[(int)Border.Btype.SimpleBordersCount], false);

			// A highlighted All implies a highlighted Internal.
			if(IsButtonPressed(buttons[(int)Border.Btype.SimpleBordersCount]))
				DisplayButtonState(buttons[(int)Border.Btype.Internal], true);

			// Absent is cleared whenever some border shows or Internal is highlighted.
			if(borders_present || IsButtonPressed(buttons[(int)Border.Btype.Internal]))
				DisplayButtonState(buttons[(int)Border.Btype.Absent], false);
		}

		// Changes button's state: checked or not		
		private void DisplayButtonState(Button but, bool state)
		{
			but.BackColor = state ? selectColor : SystemColors.Control;		
		}

		private bool IsButtonPressed(Button but)
		{
			return but.BackColor == selectColor;		
		}

		/// <summary>
		/// Finds the border for a button by its array index and highlights the button from
		/// border.On; a null border leaves the colour untouched and counts as off.
		/// </summary>
		private bool DisplayBorderState(Button borderBut)
		{
			int index = Array.IndexOf(buttons, borderBut);
			Border border = borders.GetBorder((Border.Btype)index);

			bool state = false;

			if(border != null)
			{
				state = border.On;
				DisplayButtonState(borderBut, state);
			}

			return state;
		}

		// Switch border's state. Border will be visible only if on = true
		private void SwitchBorder(Border.Btype borderType, bool borderOn, bool isExternal, bool isInternal)
		{
			Border curBorder = borders.GetBorder(borderType);
			// wasOn lets an internal-only change be undone in the local model once the callback
			// has seen the new value.
			bool wasOn = curBorder.On; 

			curBorder.On = borderOn;

			LineStyleControl line_style = (LineStyleControl)panelHolder.GetPanel("Line style");

			if(line_style != null)
				curBorder.Style = line_style.LineStyle;
			else 
				curBorder.Style = "black medium solid";

			// Ask top level editor to change border
			stateChangeEvent(curBorder, borderType, isExternal, isInternal);
			// Restore state of the current border
			if(!isExternal)
				curBorder.On = wasOn;
		}

		// Do border-change command
		private void ExecuteBorderCommand(Border.Btype borderType)
		{
			if(borders == null)
				return;

			// for every border
			for(Border.Btype type = Border.Btype.Start; (int)type < (int)Border.Btype.SimpleBordersCount; type++)
				// If borderType concerns the type, switch this border on/off
				if(borderType == type)
				{
					// A single-side click flips that border in the model and reports it as
					// external, so SwitchBorder keeps the new value.
					Border currBorder = borders.GetBorder(type);
					currBorder.On = !currBorder.On;
					SwitchBorder(type, currBorder.On, true, false);
				}

			if((int)borderType >= (int)Border.Btype.SimpleBordersCount) 
			{			
				Button button = buttons[(int)borderType];
						
				// reverse is the opposite of the current highlight, so External and Internal act
				// as toggles, while All always switches on and Absent always switches off.
				bool reverse = !IsButtonPressed(button);
	
				switch (borderType) 
				{
					// Clicked on the "All" button
					case Border.Btype.SimpleBordersCount :
						for(Border.Btype type = Border.Btype.Start; 
							(int)type < (int)Border.Btype.SimpleBordersCount; 
							type++)
						{ // Switch on all borders
							SwitchBorder(type, true, true, true);
						}
						DisplayButtonState(button, true);
						break;
					// Clicked on the "External" button
					case Border.Btype.External :
						for(Border.Btype type = Border.Btype.Start; 
							(int)type < (int)Border.Btype.SimpleBordersCount; 
							type++)
						{ // Switch on/off external borders
							SwitchBorder(type, reverse, true, false);
						}
						// The External highlight is not set here; DisplayBordersState below
						// derives it from whether all borders ended up on.
						break;
					// Clicked on the "Internal" button
					case Border.Btype.Internal :
						for(Border.Btype type = Border.Btype.Start; 
							(int)type < (int)Border.Btype.SimpleBordersCount; 
							type++)
						{ // Switch on/off internal borders
							SwitchBorder(type, reverse, false, true);
						}
						// These changes are reported with isExternal false, so SwitchBorder
						// restores each border's On afterwards and the Internal highlight alone
						// records the choice.
						DisplayButtonState(button, reverse);
						break;
					// Clicked on the "Absent" button
					case Border.Btype.Absent :
						for(Border.Btype type = Border.Btype.Start; 
							(int)type < (int)Border.Btype.SimpleBordersCount; 
							type++)
						{ // Switch off all borders
							SwitchBorder(type, false, true, true);
						}
						DisplayButtonState(button, true);

						// No border remains, so All and Internal lose their highlight.
						DisplayButtonState(buttons[(int)Border.Btype.SimpleBordersCount], false);
						DisplayButtonState(buttons[(int)Border.Btype.Internal], false);
						break;
				}
			}

			// Example: External clicked while not highlighted gives reverse true, every single
			// border is switched on, and this repaint highlights External and clears Absent.
			DisplayBordersState();
		}

		private void PressBorderBut(Button a_border_but)
		{
			// The button's position in buttons becomes its command type.
			Border.Btype border_type = (Border.Btype) Array.IndexOf(buttons, a_border_but);

			ExecuteBorderCommand(border_type);
		}

		private void rightBut_Click(object sender, System.EventArgs e)
		{
			// Each border button routes through its sender, so all click handlers share one path.
			PressBorderBut((Button)sender);
		}

		private void downBut_Click(object sender, System.EventArgs e)
		{
			PressBorderBut((Button)sender);
		}

		private void leftBut_Click(object sender, System.EventArgs e)
		{
			PressBorderBut((Button)sender);
		}

		private void upBut_Click(object sender, System.EventArgs e)
		{
			PressBorderBut((Button)sender);
		}

		private void internalBut_Click(object sender, System.EventArgs e)
		{
			PressBorderBut((Button)sender);			
		}

		private void externalBut_Click(object sender, System.EventArgs e)
		{
			PressBorderBut((Button)sender);		
		}

		private void allBut_Click(object sender, System.EventArgs e)
		{
			PressBorderBut((Button)sender);
		}

		private void absentBut_Click(object sender, System.EventArgs e)
		{
			PressBorderBut((Button)sender);
		}

		/// <summary> 
		/// Clean up any resources being used.
		/// </summary>
		protected override void Dispose( bool disposing )
		{
			if( disposing )
			{
				if(components != null)
				{
					// Disposes the container that owns the image list.
					components.Dispose();
				}
			}
			base.Dispose( disposing );
		}

		#region Designer code

		/// <summary>
		/// Required method for Designer support - do not modify 
		/// the contents of this method with the code editor.
		/// </summary>
		private void InitializeComponent()
		{
			this.components = new System.ComponentModel.Container();
			System.Resources.ResourceManager resources = new System.Resources.ResourceManager(typeof(BordersControl));
			this.images = new System.Windows.Forms.ImageList(this.components);
			this.upBut = new System.Windows.Forms.Button();
			this.downBut = new System.Windows.Forms.Button();
			this.leftBut = new System.Windows.Forms.Button();
			this.rightBut = new System.Windows.Forms.Button();
			this.allBut = new System.Windows.Forms.Button();
			this.externalBut = new System.Windows.Forms.Button();
			this.internalBut = new System.Windows.Forms.Button();
			this.absentBut = new System.Windows.Forms.Button();
			this.styleBut = new System.Windows.Forms.Button();
			this.SuspendLayout();
			// 
			// images
			// 
			this.images.ImageSize = new System.Drawing.Size(13, 13);
			this.images.ImageStream = ((System.Windows.Forms.ImageListStreamer)(resources.GetObject("images.ImageStream")));
			this.images.TransparentColor = System.Drawing.Color.White;
			// 
			// upBut
			// 
			this.upBut.FlatStyle = System.Windows.Forms.FlatStyle.Popup;
			this.upBut.ImageAlign = System.Drawing.ContentAlignment.TopLeft;
			this.upBut.ImageIndex = 0;
			this.upBut.ImageList = this.images;
			this.upBut.Location = new System.Drawing.Point(40, 8);
			this.upBut.Name = "upBut";
			this.upBut.Size = new System.Drawing.Size(24, 24);
			this.upBut.TabIndex = 0;
			this.upBut.Click += new System.EventHandler(this.upBut_Click);
			// 
			// downBut
			// 
			this.downBut.FlatStyle = System.Windows.Forms.FlatStyle.Popup;
			this.downBut.ImageAlign = System.Drawing.ContentAlignment.TopLeft;
			this.downBut.ImageIndex = 1;
			this.downBut.ImageList = this.images;
			this.downBut.Location = new System.Drawing.Point(41, 72);
			this.downBut.Name = "downBut";
			this.downBut.Size = new System.Drawing.Size(24, 24);
			this.downBut.TabIndex = 1;
			this.downBut.Click += new System.EventHandler(this.downBut_Click);
			// 
			// leftBut
			// 
			this.leftBut.FlatStyle = System.Windows.Forms.FlatStyle.Popup;
			this.leftBut.ImageAlign = System.Drawing.ContentAlignment.TopLeft;
			this.leftBut.ImageIndex = 2;
			this.leftBut.ImageList = this.images;
			this.leftBut.Location = new System.Drawing.Point(8, 40);
			this.leftBut.Name = "leftBut";
			this.leftBut.Size = new System.Drawing.Size(24, 24);
			this.leftBut.TabIndex = 2;
			this.leftBut.Click += new System.EventHandler(this.leftBut_Click);
			// 
			// rightBut
			// 
			this.rightBut.FlatStyle = System.Windows.Forms.FlatStyle.Popup;
			this.rightBut.ForeColor = System.Drawing.SystemColors.ControlText;
			this.rightBut.ImageAlign = System.Drawing.ContentAlignment.TopLeft;
			this.rightBut.ImageIndex = 3;
			this.rightBut.ImageList = this.images;
			this.rightBut.Location = new System.Drawing.Point(72, 40);
			this.rightBut.Name = "rightBut";
			this.rightBut.Size = new System.Drawing.Size(24, 24);
			this.rightBut.TabIndex = 3;
			this.rightBut.Click += new System.EventHandler(this.rightBut_Click);
			// 
			// allBut
			// 
			this.allBut.FlatStyle = System.Windows.Forms.FlatStyle.Popup;
			this.allBut.ImageAlign = System.Drawing.ContentAlignment.TopLeft;
			this.allBut.ImageIndex = 4;
			this.allBut.ImageList = this.images;
			this.allBut.Location = new System.Drawing.Point(71, 72);
			this.allBut.Name = "allBut";
			this.allBut.Size = new System.Drawing.Size(24, 24);
			this.allBut.TabIndex = 4;
			this.allBut.Click += new System.EventHandler(this.allBut_Click);
			// 
			// externalBut
			// 
			this.externalBut.FlatStyle = System.Windows.Forms.FlatStyle.Popup;
			this.externalBut.ImageAlign = System.Drawing.ContentAlignment.TopLeft;
			this.externalBut.ImageIndex = 5;
			this.externalBut.ImageList = this.images;
			this.externalBut.Location = new System.Drawing.Point(72, 8);
			this.externalBut.Name = "externalBut";
			this.externalBut.Size = new System.Drawing.Size(24, 24);
			this.externalBut.TabIndex = 5;
			this.externalBut.Click += new System.EventHandler(this.externalBut_Click);
			// 
			// internalBut
			// 
			this.internalBut.FlatStyle = System.Windows.Forms.FlatStyle.Popup;
			this.internalBut.ImageAlign = System.Drawing.ContentAlignment.TopLeft;
			this.internalBut.ImageIndex = 6;
			this.internalBut.ImageList = this.images;
			this.internalBut.Location = new System.Drawing.Point(8, 8);
			this.internalBut.Name = "internalBut";
			this.internalBut.Size = new System.Drawing.Size(24, 24);
			this.internalBut.TabIndex = 6;
			this.internalBut.Click += new System.EventHandler(this.internalBut_Click);
			// 
			// absentBut
			// 
			this.absentBut.FlatStyle = System.Windows.Forms.FlatStyle.Popup;
			this.absentBut.ImageAlign = System.Drawing.ContentAlignment.TopLeft;
			this.absentBut.ImageIndex = 7;
			this.absentBut.ImageList = this.images;
			this.absentBut.Location = new System.Drawing.Point(8, 72);
			this.absentBut.Name = "absentBut";
			this.absentBut.Size = new System.Drawing.Size(24, 24);
			this.absentBut.TabIndex = 7;
			this.absentBut.Click += new System.EventHandler(this.absentBut_Click);
			// 
			// styleBut
			// 
			this.styleBut.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
			this.styleBut.ForeColor = System.Drawing.SystemColors.ControlText;
			this.styleBut.Location = new System.Drawing.Point(8, 104);
			this.styleBut.Name = "styleBut";
			this.styleBut.Size = new System.Drawing.Size(88, 32);
			this.styleBut.TabIndex = 8;
			this.styleBut.Text = "Line style";
			this.styleBut.Click += new System.EventHandler(this.styleBut_Click);
			// 
			// BordersControl
			// 
			this.Controls.Add(this.styleBut);
			this.Controls.Add(this.absentBut);
			this.Controls.Add(this.internalBut);
			this.Controls.Add(this.externalBut);
			this.Controls.Add(this.allBut);
			this.Controls.Add(this.rightBut);
			this.Controls.Add(this.leftBut);
			this.Controls.Add(this.downBut);
			this.Controls.Add(this.upBut);
			this.Name = "BordersControl";
			this.Size = new System.Drawing.Size(104, 144);
			this.ResumeLayout(false);

		}
		#endregion

	}
}
