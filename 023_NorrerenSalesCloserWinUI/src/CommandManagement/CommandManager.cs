using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Windows.Forms;

namespace Norreren.CommandManagement
{
    /// <summary>
    /// Keeps a form's commands: a click on a control bound to a command executes it, and while
    /// the application is idle every command's update handler sets its controls' state.
    /// </summary>
    public class CommandManager : Component
    {
        private readonly CommandCollection m_commands;

        public CommandManager()
        {
            m_commands = new CommandCollection(this);
            Application.Idle += new EventHandler(OnApplicationIdle);
        }

        public CommandCollection Commands
        {
            get { return m_commands; }
        }

        private void OnApplicationIdle(object sender, EventArgs e)
        {
            UpdateCommands();
        }

        /// <summary>
        /// Runs every command's update handler.
        /// </summary>
        internal void UpdateCommands()
        {
            foreach (Command cmd in m_commands)
                cmd.Update();
        }

        protected override void Dispose(bool disposing)
        {
            Application.Idle -= new EventHandler(OnApplicationIdle);
            base.Dispose(disposing);
        }
    }

    /// <summary>
    /// The commands of a CommandManager, by their name.
    /// </summary>
    public class CommandCollection : IEnumerable<Command>
    {
        private readonly CommandManager m_manager;
        private readonly List<Command> m_list = new List<Command>();

        internal CommandCollection(CommandManager manager)
        {
            m_manager = manager;
        }

        public void Add(Command command)
        {
            command.Manager = m_manager;
            m_list.Add(command);
        }

        public Command this[string name]
        {
            get { return m_list.Find(delegate (Command c) { return c.Name == name; }); }
        }

        public IEnumerator<Command> GetEnumerator()
        {
            return m_list.GetEnumerator();
        }

        System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
        {
            return m_list.GetEnumerator();
        }
    }

    /// <summary>
    /// A named command with the handler that carries it out and the one that sets the state of
    /// its controls.
    /// </summary>
    public class Command
    {
        public delegate void ExecuteHandler(Command cmd);
        public delegate void UpdateHandler(Command cmd);

        private readonly string m_name;
        private readonly ExecuteHandler m_execute;
        private readonly UpdateHandler m_update;
        private readonly CommandInstanceCollection m_instances;

        public Command(string name, ExecuteHandler executeHandler, UpdateHandler updateHandler)
        {
            m_name = name;
            m_execute = executeHandler;
            m_update = updateHandler;
            m_instances = new CommandInstanceCollection(this);
        }

        public string Name
        {
            get { return m_name; }
        }

        internal CommandManager Manager { get; set; }

        public CommandInstanceCollection CommandInstances
        {
            get { return m_instances; }
        }

        public void Execute()
        {
            if (m_execute != null)
                m_execute(this);
            if (Manager != null)
                Manager.UpdateCommands();
        }

        internal void Update()
        {
            if (m_update != null)
                m_update(this);
        }

        internal void OnInstanceClick(object sender, EventArgs e)
        {
            Execute();
        }
    }

    /// <summary>
    /// The controls and tool-strip items bound to a command.
    /// </summary>
    public class CommandInstanceCollection
    {
        private readonly Command m_command;
        private readonly List<object> m_items = new List<object>();

        internal CommandInstanceCollection(Command command)
        {
            m_command = command;
        }

        public void Add(params object[] instances)
        {
            foreach (object instance in instances)
            {
                if (instance == null)
                    continue;
                m_items.Add(instance);
                if (instance is Control)
                    ((Control)instance).Click += new EventHandler(m_command.OnInstanceClick);
                else if (instance is ToolStripItem)
                    ((ToolStripItem)instance).Click += new EventHandler(m_command.OnInstanceClick);
            }
        }
    }
}
