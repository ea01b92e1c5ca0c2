/*
 * Edits a CSS size as either a number plus unit or a named description taken from
 * CssStatement.BorderDescriptions. AttrVal reads whichever radio button is checked. When AttrVal
 * is set, it chooses description mode if the value matches a list entry, and otherwise splits the
 * value into number and unit. Typing, choosing or focusing in either group's controls checks that
 * group's radio, so the mode follows the user's last edit.
 */
namespace Veltelio.SylaDor.Products.TemplateEditor.HeaderEdit.Inplace
{
  using System;
  using System.Drawing;
  using System.ComponentModel;
  using System.Windows.Forms;
  
  public class CssSizeEditor : System.Windows.Forms.UserControl
  {
    public const string
      DefaultStyle = "medium";
    
    private System.Windows.Forms.TextBox
      sizeText;
    private System.Windows.Forms.ComboBox
      sizeCombo;
    private System.Windows.Forms.ComboBox
      descCombo;
    private System.Windows.Forms.RadioButton
      lengthRadio;
    private System.Windows.Forms.RadioButton
      descRadio;
    private System.ComponentModel.Container components = null;

    public CssSizeEditor()
    {
      InitializeComponent();
      descCombo.Items.Clear();
      for( int i = 0; i < CssStatement.BorderDescriptions.Length; i++ )
        descCombo.Items.Add( CssStatement.BorderDescriptions[i] );
      // The control starts in description mode because InitializeComponent checks descRadio.
      descCombo.Text = DefaultStyle;
    }

    protected override void Dispose( bool disposing )
    {
      if( disposing && components != null)
        components.Dispose();
      
      base.Dispose( disposing );
    }

    public string AttrVal
    {
      get
      {
        // Joins number and unit, so "12" with "pt" gives "12pt"; with neither radio checked the
        // value is empty.
        if( lengthRadio.Checked )
          return sizeText.Text + sizeCombo.Text;
        else if( descRadio.Checked )
          return descCombo.Text;
        
        return "";
      }
      set
      {
        if( value == null )
          return;

        // The lookup lowercases and trims the input, so a padded or capitalised name still matches
        // a lowercase list entry.
        if( descCombo.Items.Contains( value.ToLower().Trim() ) )
        {
          descCombo.Text = value;
          lengthRadio.Checked = false;
          descRadio.Checked = true;
        }
        else
        {
          // Splits at the first character that is neither a digit nor a point, so "12pt" gives
          // "12" and "pt". With no unit part, the unit box keeps its previous choice.
          int i = 0;
          while( i < value.Length && ( ( value[i] >= '0' && value[i] <= '9' ) || value[i] == '.' ) )
            i++;
          // A change to sizeText raises sizeText_TextChanged, and that handler is what switches
          // the control to length mode here.
          sizeText.Text = value.Substring( 0, i );
          if( i < value.Length )
            sizeCombo.Text = value.Substring( i );
        }
      }
    }
    
    private void InitializeComponent()
    {
      this.sizeText = new System.Windows.Forms.TextBox();
      this.sizeCombo = new System.Windows.Forms.ComboBox();
      this.descCombo = new System.Windows.Forms.ComboBox();
      this.lengthRadio = new System.Windows.Forms.RadioButton();
      this.descRadio = new System.Windows.Forms.RadioButton();
      this.SuspendLayout();
      // sizeText
      this.sizeText.Location = new System.Drawing.Point(111, 0);
      this.sizeText.Name = "sizeText";
      this.sizeText.Size = new System.Drawing.Size(48, 20);
      this.sizeText.TabIndex = 0;
      this.sizeText.Text = "";
      this.sizeText.TextChanged += new System.EventHandler(this.sizeText_TextChanged);
      this.sizeText.Enter += new System.EventHandler(this.sizeText_Enter);
      // sizeCombo
      this.sizeCombo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
      this.sizeCombo.Items.AddRange(new object[] {
                                                   "cm",
                                                   "em",
                                                   "in",
                                                   "mm",
                                                   "pc",
                                                   "px",
                                                   "pt"});
      this.sizeCombo.Location = new System.Drawing.Point(159, 0);
      this.sizeCombo.Name = "sizeCombo";
      this.sizeCombo.Size = new System.Drawing.Size(40, 21);
      this.sizeCombo.TabIndex = 1;
      this.sizeCombo.TextChanged += new System.EventHandler(this.sizeCombo_TextChanged);
      this.sizeCombo.Enter += new System.EventHandler(this.sizeCombo_Enter);
      // descCombo
      this.descCombo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
      this.descCombo.Location = new System.Drawing.Point(111, 24);
      this.descCombo.Name = "descCombo";
      this.descCombo.Size = new System.Drawing.Size(88, 21);
      this.descCombo.TabIndex = 2;
      this.descCombo.TextChanged += new System.EventHandler(this.descCombo_TextChanged);
      this.descCombo.SelectedIndexChanged += new System.EventHandler(this.descCombo_SelectedIndexChanged);
      // lengthRadio
      this.lengthRadio.Location = new System.Drawing.Point(8, 0);
      this.lengthRadio.Name = "lengthRadio";
      this.lengthRadio.TabIndex = 3;
      this.lengthRadio.Text = "Value";
      // descRadio
      this.descRadio.Checked = true;
      this.descRadio.Location = new System.Drawing.Point(8, 24);
      this.descRadio.Name = "descRadio";
      this.descRadio.TabIndex = 4;
      this.descRadio.TabStop = true;
      this.descRadio.Text = "Description";
      // CssSizeEditor
      this.Controls.Add(this.descRadio);
      this.Controls.Add(this.lengthRadio);
      this.Controls.Add(this.descCombo);
      this.Controls.Add(this.sizeCombo);
      this.Controls.Add(this.sizeText);
      this.Name = "CssSizeEditor";
      this.Size = new System.Drawing.Size(200, 48);
      this.ResumeLayout(false);

    }

    /// <summary>
    /// Each handler below checks the radio of the group whose control was typed in, chosen or
    /// entered, keeping the two radios exclusive.
    /// </summary>
    private void sizeText_TextChanged( object sender, System.EventArgs e )
    {
      lengthRadio.Checked = true;
      descRadio.Checked = false;
    }

    private void descCombo_TextChanged( object sender, System.EventArgs e )
    {
      lengthRadio.Checked = false;
      descRadio.Checked = true;
    }

    private void sizeCombo_TextChanged( object sender, System.EventArgs e )
    {
      lengthRadio.Checked = true;
      descRadio.Checked = false;
    }

    private void sizeText_Enter( object sender, System.EventArgs e )
    {
      lengthRadio.Checked = true;
      descRadio.Checked = false;
    }

    private void sizeCombo_Enter( object sender, System.EventArgs e )
    {
      lengthRadio.Checked = true;
      descRadio.Checked = false;
    }

    private void descCombo_SelectedIndexChanged(object sender, System.EventArgs e)
    {
      lengthRadio.Checked = false;
      descRadio.Checked = true;
    }
  }
}
