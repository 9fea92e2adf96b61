// Stand-in for the Composite UI Application Block: work items, their collections, the builder
// (constructor and property injection), module inits and controllers.
using System;
using System.Collections.Generic;
using System.Linq;
using System.Reflection;
using System.Windows.Forms;
using Microsoft.Practices.CompositeUI.Commands;
using Microsoft.Practices.CompositeUI.EventBroker;
using Microsoft.Practices.CompositeUI.Services;
using Microsoft.Practices.CompositeUI.SmartParts;
using Microsoft.Practices.CompositeUI.UIElements;
using Microsoft.Practices.ObjectBuilder;

namespace Microsoft.Practices.CompositeUI
{
    /// <summary>
    /// Marks a property (or constructor parameter) the builder fills with a service of its type.
    /// </summary>
    [AttributeUsage(AttributeTargets.Property | AttributeTargets.Parameter)]
    public class ServiceDependencyAttribute : Attribute
    {
    }

    /// <summary>
    /// A module's entry point; the host builds it in the root work item and calls Load.
    /// </summary>
    public class ModuleInit
    {
        public virtual void Load()
        {
        }
    }

    /// <summary>
    /// Base of the controllers the views get through [CreateNew]; the builder gives it its work item.
    /// </summary>
    public class Controller
    {
        protected internal WorkItem WorkItem { get; internal set; }
    }

    /// <summary>
    /// Objects a work item holds under string ids. Item(id) gives null when nothing has that id.
    /// </summary>
    public class ManagedObjectCollection<TItem> where TItem : class
    {
        private readonly WorkItem mOwner;
        internal readonly Dictionary<string, TItem> Map = new Dictionary<string, TItem>();

        internal ManagedObjectCollection(WorkItem owner)
        {
            mOwner = owner;
        }

        public TItem this[string id]
        {
            get
            {
                TItem item;
                Map.TryGetValue(id, out item);
                return item;
            }
        }

        /// <summary>
        /// Builds a new T in the owning work item and adds it under id.
        /// </summary>
        public T AddNew<T>(string id) where T : TItem
        {
            return (T)mOwner.AddNew(typeof(T), id);
        }

        /// <summary>
        /// Adds an existing object under id (the builder is not run on it).
        /// </summary>
        public void Add(TItem item, string id)
        {
            Map.Add(id, item);
        }

        /// <summary>
        /// Takes the object out of the work item (every collection and the event topics).
        /// </summary>
        public void Remove(TItem item)
        {
            mOwner.Forget(item);
        }

        internal void RemoveValue(object item)
        {
            foreach (string key in Map.Where(p => ReferenceEquals(p.Value, item)).Select(p => p.Key).ToList())
            {
                Map.Remove(key);
            }
        }
    }

    /// <summary>
    /// A unit of the application: holds items, smart parts, child work items and workspaces.
    /// Commands, UI extension sites and event topics are shared through the root work item.
    /// </summary>
    public class WorkItem
    {
        private WorkItem mParent;
        private CommandCollection mCommands;
        private UIExtensionSiteCollection mSites;
        private EventTopics mTopics;
        private IWorkItemTypeCatalogService mCatalog;

        public WorkItem()
        {
            Items = new ManagedObjectCollection<object>(this);
            SmartParts = new ManagedObjectCollection<object>(this);
            WorkItems = new ManagedObjectCollection<WorkItem>(this);
            Workspaces = new ManagedObjectCollection<IWorkspace>(this);
        }

        public ManagedObjectCollection<object> Items { get; }
        public ManagedObjectCollection<object> SmartParts { get; }
        public ManagedObjectCollection<WorkItem> WorkItems { get; }
        public ManagedObjectCollection<IWorkspace> Workspaces { get; }

        public WorkItem Parent
        {
            get { return mParent; }
        }

        public WorkItem RootWorkItem
        {
            get { return mParent == null ? this : mParent.RootWorkItem; }
        }

        public CommandCollection Commands
        {
            get { return mParent == null ? (mCommands ?? (mCommands = new CommandCollection())) : RootWorkItem.Commands; }
        }

        public UIExtensionSiteCollection UIExtensionSites
        {
            get { return mParent == null ? (mSites ?? (mSites = new UIExtensionSiteCollection())) : RootWorkItem.UIExtensionSites; }
        }

        internal EventTopics Topics
        {
            get { return mParent == null ? (mTopics ?? (mTopics = new EventTopics())) : RootWorkItem.Topics; }
        }

        public void Run()
        {
            OnRunStarted();
        }

        protected virtual void OnRunStarted()
        {
        }

        internal object AddNew(Type type, string id)
        {
            object item = Build(type);
            Items.Add(item, id);
            if (item is WorkItem)
            {
                WorkItems.Add((WorkItem)item, id);
            }
            if (type.IsDefined(typeof(SmartPartAttribute), true))
            {
                SmartParts.Add(item, id);
            }
            if (item is IWorkspace)
            {
                Workspaces.Add((IWorkspace)item, id);
            }
            return item;
        }

        internal void Forget(object item)
        {
            Items.RemoveValue(item);
            SmartParts.RemoveValue(item);
            WorkItems.RemoveValue(item);
            Workspaces.RemoveValue(item);
            Topics.Forget(item);
        }

        /// <summary>
        /// Creates an object through its [InjectionConstructor] (or the constructor without
        /// parameters) and builds it up in this work item.
        /// </summary>
        internal object Build(Type type)
        {
            ConstructorInfo ctor = type.GetConstructors().FirstOrDefault(c => c.IsDefined(typeof(InjectionConstructorAttribute), true))
                ?? type.GetConstructor(Type.EmptyTypes);
            if (ctor == null)
            {
                throw new InvalidOperationException("No constructor to build " + type.FullName + " with.");
            }
            object item = ctor.Invoke(ctor.GetParameters().Select(p => Resolve(p.ParameterType)).ToArray());
            if (item is WorkItem)
            {
                ((WorkItem)item).mParent = this;
            }
            BuildUp(item);
            return item;
        }

        /// <summary>
        /// Applies the attributes of an object: [CreateNew] and [ServiceDependency] properties,
        /// event publications and subscriptions, command handlers; registers the workspaces a
        /// control holds under their names.
        /// </summary>
        internal void BuildUp(object item)
        {
            Type type = item.GetType();
            if (item is Controller)
            {
                ((Controller)item).WorkItem = this;
            }
            foreach (PropertyInfo prop in type.GetProperties(BindingFlags.Public | BindingFlags.Instance))
            {
                if (prop.IsDefined(typeof(CreateNewAttribute), true))
                {
                    prop.SetValue(item, Build(prop.PropertyType), null);
                }
                else if (prop.IsDefined(typeof(ServiceDependencyAttribute), true))
                {
                    prop.SetValue(item, Resolve(prop.PropertyType), null);
                }
            }
            foreach (EventInfo ev in type.GetEvents(BindingFlags.Public | BindingFlags.Instance))
            {
                foreach (EventPublicationAttribute pub in ev.GetCustomAttributes(typeof(EventPublicationAttribute), true))
                {
                    Topics.AddPublication(pub.Topic, item, ev);
                }
            }
            foreach (MethodInfo method in type.GetMethods(BindingFlags.Public | BindingFlags.Instance))
            {
                foreach (EventSubscriptionAttribute sub in method.GetCustomAttributes(typeof(EventSubscriptionAttribute), true))
                {
                    Topics.AddSubscription(sub.Topic, item, method, sub.Thread);
                }
                foreach (CommandHandlerAttribute handler in method.GetCustomAttributes(typeof(CommandHandlerAttribute), true))
                {
                    Commands[handler.CommandName].AddHandler((EventHandler)Delegate.CreateDelegate(typeof(EventHandler), item, method));
                }
            }
            if (item is Control)
            {
                AddWorkspaces((Control)item);
            }
        }

        private void AddWorkspaces(Control parent)
        {
            foreach (Control child in parent.Controls)
            {
                if (child is IWorkspace)
                {
                    Workspaces.Add((IWorkspace)child, child.Name);
                }
                AddWorkspaces(child);
            }
        }

        /// <summary>
        /// The services this host offers: the work item itself and the work item type catalog.
        /// </summary>
        private object Resolve(Type type)
        {
            if (type.IsInstanceOfType(this))
            {
                return this;
            }
            if (type == typeof(IWorkItemTypeCatalogService))
            {
                WorkItem root = RootWorkItem;
                return root.mCatalog ?? (root.mCatalog = new WorkItemTypeCatalogService());
            }
            throw new InvalidOperationException("No service of type " + type.FullName + " in the work item.");
        }
    }
}
