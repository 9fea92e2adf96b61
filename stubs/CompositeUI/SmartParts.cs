// Stand-in for the Composite UI Application Block: smart parts (views) and the workspace
// contract they are shown through.
using System;

namespace Microsoft.Practices.CompositeUI.SmartParts
{
    /// <summary>
    /// Marks a view class; a work item keeps such items in SmartParts under their id.
    /// </summary>
    [AttributeUsage(AttributeTargets.Class)]
    public class SmartPartAttribute : Attribute
    {
    }

    public interface IWorkspace
    {
        void Show(object smartPart);
        void Activate(object smartPart);
        void Close(object smartPart);
    }

    public class WorkspaceEventArgs : EventArgs
    {
        public WorkspaceEventArgs(object smartPart)
        {
            SmartPart = smartPart;
        }

        public object SmartPart { get; }
    }
}
