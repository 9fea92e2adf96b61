// Stand-in for the Composite UI Application Block: named commands with their [CommandHandler]
// methods and the menu items, buttons and controls that invoke them.
using System;
using System.Collections.Generic;
using System.Reflection;
using System.Windows.Forms;

namespace Microsoft.Practices.CompositeUI.Commands
{
    public enum CommandStatus
    {
        Enabled,
        Disabled,
        Unavailable
    }

    [AttributeUsage(AttributeTargets.Method, AllowMultiple = true)]
    public class CommandHandlerAttribute : Attribute
    {
        public CommandHandlerAttribute(string commandName)
        {
            CommandName = commandName;
        }

        public string CommandName { get; }
    }

    /// <summary>
    /// The commands of one application by name; a name not seen yet gives a new command.
    /// </summary>
    public class CommandCollection
    {
        private readonly Dictionary<string, Command> mCommands = new Dictionary<string, Command>();

        public Command this[string name]
        {
            get
            {
                Command command;
                if (!mCommands.TryGetValue(name, out command))
                {
                    mCommands[name] = command = new Command();
                }
                return command;
            }
        }
    }

    public class Command
    {
        private readonly List<EventHandler> mHandlers = new List<EventHandler>();
        private readonly List<object> mInvokers = new List<object>();
        private CommandStatus mStatus = CommandStatus.Enabled;

        /// <summary>
        /// Enabled enables and shows every invoker, Disabled disables them, Unavailable hides them.
        /// </summary>
        public CommandStatus Status
        {
            get { return mStatus; }
            set
            {
                mStatus = value;
                foreach (object invoker in mInvokers)
                {
                    Apply(invoker);
                }
            }
        }

        /// <summary>
        /// Runs the command when the invoker raises the named event (e.g. "Click").
        /// </summary>
        public void AddInvoker(object invoker, string eventName)
        {
            EventInfo ev = invoker.GetType().GetEvent(eventName);
            ev.AddEventHandler(invoker, Delegate.CreateDelegate(ev.EventHandlerType, this, typeof(Command).GetMethod("OnInvoked", BindingFlags.NonPublic | BindingFlags.Instance)));
            mInvokers.Add(invoker);
            Apply(invoker);
        }

        /// <summary>
        /// Runs every handler of the command, as an invoker does.
        /// </summary>
        public void Execute()
        {
            foreach (EventHandler handler in mHandlers.ToArray())
            {
                handler(this, EventArgs.Empty);
            }
        }

        internal void AddHandler(EventHandler handler)
        {
            mHandlers.Add(handler);
        }

        private void OnInvoked(object sender, EventArgs e)
        {
            Execute();
        }

        private void Apply(object invoker)
        {
            ToolStripItem item = invoker as ToolStripItem;
            if (item != null)
            {
                item.Enabled = mStatus == CommandStatus.Enabled;
                item.Visible = mStatus != CommandStatus.Unavailable;
            }
            Control control = invoker as Control;
            if (control != null)
            {
                control.Enabled = mStatus == CommandStatus.Enabled;
                control.Visible = mStatus != CommandStatus.Unavailable;
            }
        }
    }
}
