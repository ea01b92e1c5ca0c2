// Host stand-in: the host's add-in manager (PSAddinManager). One AddInManager per connected add-in; it
// hands the add-in the one shared Application and keeps what the add-in registers (SetAddInInfo,
// AddCommand). AddInHost (beside this file) connects an add-in the way the host does.
using System;
using System.Collections.Generic;
using System.Runtime.InteropServices;

namespace PSAddinManager
{
    public interface IAddInManager
    {
        object Application { get; }
        void SetAddInInfo(int hinst, object disp, object bmp, int cookie);
        int AddCommand(string captionAndTip, string methodName, int index, int cookie);
    }

    [ComImport, Guid("010A4F97-B6F6-11D4-97C9-0010B50AA7D5"), CoClass(typeof(AddInManagerClass))]
    public interface AddInManager : IAddInManager { }

    /// A command registered with AddCommand: the host calls the add-in's method of that name back.
    public class AddInCommand
    {
        public string Caption;
        public string Tooltip;
        public string MethodName;
        public int Index;
        public int Cookie;
    }

    public class AddInManagerClass : AddInManager
    {
        public AddInManagerClass() { }

        public object Application => SylaDor.ApplicationClass.Instance;

        public int HInstance { get; private set; }
        public object DispInterface { get; private set; }
        public object Bitmap { get; private set; }
        public int Cookie { get; private set; }
        public List<AddInCommand> Commands { get; } = new List<AddInCommand>();

        public void SetAddInInfo(int hinst, object disp, object bmp, int cookie)
        {
            HInstance = hinst;
            DispInterface = disp;
            Bitmap = bmp;
            Cookie = cookie;
        }

        public int AddCommand(string captionAndTip, string methodName, int index, int cookie)
        {
            string[] parts = (captionAndTip ?? "").Split(new[] { "\r\n", "\n" }, 2, StringSplitOptions.None);
            Commands.Add(new AddInCommand { Caption = parts[0], Tooltip = parts.Length > 1 ? parts[1] : parts[0], MethodName = methodName, Index = index, Cookie = cookie });
            return Commands.Count;
        }
    }
}
