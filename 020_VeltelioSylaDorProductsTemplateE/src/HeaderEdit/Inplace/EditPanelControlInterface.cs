using System.Windows.Forms;
using System.Windows.Forms.Design;

namespace Veltelio.SylaDor.Products.TemplateEditor.HeaderEdit.Inplace
{
    /// <summary>
    /// The edit panel control interface
    /// </summary>
    public interface IEditPanelControl
    {
        UserControl PanelControl
        {
            get;
        }

        string PanelName
        {
            get;
        }

        bool DefaultAtUpperBorder
        {
            get;
        }

        bool DefaultAtLeftBorder
        {
            get;
        }
    }

    /// <summary>
    /// Holds a single value.
    /// </summary>
    public enum EditPanelType
    {
        Borders,
    }

    /// <summary>
    /// Main edit panel control has to be notified if
    /// somebody changes the panels
    /// </summary>
    public interface IRefreshable
    {
        /// <summary>
        /// Implementers redraw their panels after another component changes them.
        /// </summary>
        void Refresh();
    }
}
