// Host stand-in: the host's part in loading an add-in, and no more. AddInHost creates the add-in's
// connector class, calls OnConnect(addInManager, True, cookie) and OnDisconnect(True) on exit; Press raises
// a command bar button's Click as a user's press would; RunCommand calls back a command registered with
// AddInManager.AddCommand (the add-in's method of that name). Used by stubs/HostRunner and by tests.
using System;
using System.Linq;
using System.Reflection;
using PWICOMMANDBARSLib;

namespace PSAddinManager
{
    public class AddInHost
    {
        private static int s_nextCookie = 1;

        public AddInHost(object addIn)
        {
            AddIn = addIn;
            Manager = new AddInManagerClass();
            Cookie = s_nextCookie++;
        }

        public object AddIn { get; }
        public AddInManagerClass Manager { get; }
        public int Cookie { get; }
        public bool Connected { get; private set; }

        /// Loads the add-in assembly, creates its connector class and connects it.
        public static AddInHost Load(string assemblyPath, string connectorClass)
        {
            Assembly a = Assembly.LoadFrom(assemblyPath);
            Type t = a.GetType(connectorClass, true);
            var host = new AddInHost(Activator.CreateInstance(t));
            host.Connect();
            return host;
        }

        /// OnConnect as the host calls it; false when the add-in refuses the connection.
        public bool Connect()
        {
            Connected = ((IPowerSolutionAddIn)AddIn).OnConnect(Manager, true, Cookie);
            return Connected;
        }

        public void Disconnect()
        {
            if (!Connected) return;
            Connected = false;
            ((IPowerSolutionAddIn)AddIn).OnDisconnect(true);
        }

        public static CommandBarsClass CommandBars => (CommandBarsClass)SylaDor.ApplicationClass.Instance.CommandBars;

        /// The visible button with that caption on any bar, or null.
        public static CommandBarButtonClass FindButton(string caption) =>
            CommandBars.Bars.SelectMany(b => b.Controls.Cast<CommandBarButtonClass>()).FirstOrDefault(c => c.Caption == caption && c.Visible);

        /// Presses the button with that caption: raises its Click.
        public static void Press(string caption)
        {
            var button = FindButton(caption) ?? throw new ArgumentException("No button " + caption);
            button.Press();
        }

        /// Calls the add-in's method registered under that command (AddCommand's method name).
        public void RunCommand(AddInCommand command)
        {
            MethodInfo m = AddIn.GetType().GetMethod(command.MethodName, BindingFlags.Public | BindingFlags.NonPublic | BindingFlags.Instance | BindingFlags.IgnoreCase, null, Type.EmptyTypes, null);
            if (m == null) throw new MissingMethodException(AddIn.GetType().FullName, command.MethodName);
            m.Invoke(AddIn, null);
        }
    }
}
