using System;
using System.Collections.ObjectModel;
using JalreRex.Windows.Core.EventArguments;
using JalreRex.Windows.UserInterfaceModel;

namespace JalreRex.Windows.Core.EventArguments
{
    /// <summary>An event that carries one piece of data.</summary>
    public class DataEventArgs<T> : EventArgs
    {
        public DataEventArgs(T data)
        {
            Data = data;
        }

        public T Data { get; }
    }
}

namespace JalreRex.Windows.UserInterfaceModel
{
    /// <summary>A window of the application that shows one project; UIInterface is what its view offers (the project's context).</summary>
    public class ProjectWindow
    {
        public ProjectWindow(string caption, object uiInterface)
        {
            Caption = caption;
            UIInterface = uiInterface;
        }

        public string Caption { get; }
        public object UIInterface { get; }
    }
}

namespace JalreRex.Windows.Application
{
    /// <summary>The application's model: the project windows open in it. The shell registers one in the container.</summary>
    public class ApplicationModel
    {
        public ProjectWindowCollection ProjectWindows { get; } = new ProjectWindowCollection();
    }

    /// <summary>The open project windows and the one selected (null when none is).</summary>
    public class ProjectWindowCollection : Collection<ProjectWindow>
    {
        private ProjectWindow selected;

        public event EventHandler<DataEventArgs<ProjectWindow>> SelectedIndexChanged;

        public ProjectWindow Selected
        {
            get { return selected; }
            set
            {
                if (value != null && !Contains(value))
                    Add(value);
                if (selected == value)
                    return;
                selected = value;
                SelectedIndexChanged?.Invoke(this, new DataEventArgs<ProjectWindow>(value));
            }
        }

        protected override void RemoveItem(int index)
        {
            bool eraSeleccionada = this[index] == selected;
            base.RemoveItem(index);
            if (eraSeleccionada)
                Selected = null;
        }
    }
}
