// Host stand-in: the host's command bars (PWICOMMANDBARSLib). 016's PWICOMMANDBARSLib.cs holds the base
// interfaces; this file adds the coclass names, the two enums nobody declares and plain managed classes that
// keep the bars and buttons in memory. A window (stubs/HostRunner) shows them; a press raises Click.
using System;
using System.Collections;
using System.Collections.Generic;
using System.Runtime.InteropServices;

namespace PWICOMMANDBARSLib
{
    public enum PWICommandBarPosition
    {
        pwiPositionLeft = 0,
        pwiBarTop = 1,
        pwiPositionRight = 2,
        pwiPositionBottom = 3,
        pwiPositionFloating = 4
    }

    public enum PWICommandBarType
    {
        pwiCommandBarTypeCmdBar = 0,
        pwiCommandBarTypeMenuBar = 1
    }

    public interface CommandBars : ICommandBars
    {
        int Count { get; }
        /// Returns null when no bar has that name (callers test for it) or the position is out of range.
        new CommandBar this[object index] { get; }
    }

    public interface CommandBar : ICommandBar
    {
        string Name { get; }
        bool Visible { get; set; }
        PWICommandBarPosition Position { get; set; }
    }

    public interface CommandBarControls : ICommandBarControls
    {
    }

    public interface _ICommandBarButtonEvents_Event
    {
        event _ICommandBarButtonEvents_ClickEventHandler Click;
    }

    public interface CommandBarButton : ICommandBarControl, _ICommandBarButtonEvents_Event
    {
        int Id { get; }
        string Caption { get; set; }
        string DescriptionText { get; set; }
        string TooltipText { get; set; }
        PWICommandBarButtonStyle Style { get; set; }
        string Tag { get; set; }
        bool Visible { get; set; }
        CommandBar Parent { get; }
    }

    public class CommandBarsClass : CommandBars
    {
        private readonly List<CommandBarClass> m_bars = new List<CommandBarClass>();

        /// Raised whenever a bar or a button is added or removed, so a window can show the bars again.
        public event EventHandler Changed;

        internal void OnChanged() { Changed?.Invoke(this, EventArgs.Empty); }

        public int Count => m_bars.Count;

        public IList<CommandBarClass> Bars => m_bars.AsReadOnly();

        public CommandBar this[object lIndex] => Find(lIndex);

        private CommandBar Find(object index)
        {
            if (index is string name)
                return m_bars.Find(b => b.Name == name);
            int i = Convert.ToInt32(index);
            return i >= 1 && i <= m_bars.Count ? m_bars[i - 1] : null;
        }

        public CommandBar Add(object Name, object Position, object Temporary)
        {
            var bar = new CommandBarClass(this, Name == null || Name == Type.Missing ? "" : Name.ToString());
            if (Position != null && Position != Type.Missing)
                bar.Position = (PWICommandBarPosition)Convert.ToInt32(Position);
            m_bars.Add(bar);
            OnChanged();
            return bar;
        }

        internal void Remove(CommandBarClass bar)
        {
            if (m_bars.Remove(bar))
                OnChanged();
        }

        public IEnumerator GetEnumerator() => m_bars.ToArray().GetEnumerator();
    }

    public class CommandBarClass : CommandBar
    {
        private readonly CommandBarsClass m_owner;
        private readonly CommandBarControlsClass m_controls;
        // A new bar shows (015, 016 and 017 add theirs and never set Visible); a part may hide it.
        private bool m_visible = true;

        public CommandBarClass(CommandBarsClass owner, string name)
        {
            m_owner = owner;
            Name = name;
            m_controls = new CommandBarControlsClass(this);
        }

        public string Name { get; }
        public PWICommandBarPosition Position { get; set; }
        public bool Visible { get => m_visible; set { m_visible = value; m_owner.OnChanged(); } }
        public CommandBarControls Controls => m_controls;
        public bool Deleted { get; private set; }

        public void Delete()
        {
            Deleted = true;
            m_owner.Remove(this);
        }

        internal void OnChanged() => m_owner.OnChanged();
    }

    public class CommandBarControlsClass : CommandBarControls
    {
        private static int s_nextId = 1;
        private readonly CommandBarClass m_bar;
        private readonly List<CommandBarButtonClass> m_controls = new List<CommandBarButtonClass>();

        public CommandBarControlsClass(CommandBarClass bar) { m_bar = bar; }

        public int Count => m_controls.Count;

        /// 1-based, as the host's collections are; position 0 or past the end throws, as COM would.
        public ICommandBarControl this[object lIndex] => Find(lIndex);

        private ICommandBarControl Find(object index)
        {
            int i = Convert.ToInt32(index);
            if (i < 1 || i > m_controls.Count)
                throw new COMException("Invalid index", unchecked((int)0x8002000B));
            return m_controls[i - 1];
        }

        public ICommandBarControl Add(PWICommandControlType type, object Id, object atPos)
        {
            var button = new CommandBarButtonClass(this, s_nextId++);
            int pos = atPos == null || atPos == Type.Missing ? -1 : Convert.ToInt32(atPos);
            if (pos >= 1 && pos <= m_controls.Count)
                m_controls.Insert(pos - 1, button);
            else
                m_controls.Add(button);
            m_bar.OnChanged();
            return button;
        }

        internal void Remove(CommandBarButtonClass button)
        {
            if (m_controls.Remove(button))
                m_bar.OnChanged();
        }

        internal CommandBarClass Bar => m_bar;

        public IEnumerator GetEnumerator() => m_controls.ToArray().GetEnumerator();
    }

    public class CommandBarButtonClass : CommandBarButton
    {
        private readonly CommandBarControlsClass m_owner;

        public CommandBarButtonClass(CommandBarControlsClass owner, int id) { m_owner = owner; Id = id; Visible = true; }

        public event _ICommandBarButtonEvents_ClickEventHandler Click;

        public int Id { get; }
        public string Caption { get; set; }
        public string DescriptionText { get; set; }
        public string TooltipText { get; set; }
        public PWICommandBarButtonStyle Style { get; set; }
        public string Tag { get; set; }
        public bool Visible { get; set; }
        public CommandBar Parent => m_owner.Bar;
        public bool Deleted { get; private set; }

        public void Delete()
        {
            Deleted = true;
            m_owner.Remove(this);
        }

        /// What the host does when the user presses the button: raises Click; returns bCanceled.
        public bool Press()
        {
            bool canceled = false;
            Click?.Invoke(this, ref canceled);
            return canceled;
        }
    }
}
