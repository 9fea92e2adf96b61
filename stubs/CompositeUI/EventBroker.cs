// Stand-in for the Composite UI Application Block: the event broker, which joins
// [EventPublication] events to [EventSubscription] methods by topic across every built object.
using System;
using System.Collections.Generic;
using System.Linq;
using System.Reflection;
using System.Runtime.ExceptionServices;
using System.Threading;

namespace Microsoft.Practices.CompositeUI.EventBroker
{
    /// <summary>
    /// Joins events marked EventPublication to methods marked EventSubscription by topic: each
    /// published event gets a handler that calls Fire on the one EventTopics shared through the
    /// root work item, and Fire invokes every subscription of that topic. UserInterface
    /// subscriptions are sent through the synchronization context captured when a subscription was
    /// first added on a thread that had one. Forget drops an object's subscriptions and unhooks its
    /// publications. The scope of a publication is never read, so every topic behaves as global.
    /// </summary>
    public enum PublicationScope
    {
        Global
    }

    public enum ThreadOption
    {
        Publisher,
        UserInterface
    }

    [AttributeUsage(AttributeTargets.Event, AllowMultiple = true)]
    public class EventPublicationAttribute : Attribute
    {
        public EventPublicationAttribute(string topic, PublicationScope scope)
        {
            Topic = topic;
            Scope = scope;
        }

        public string Topic { get; }
        public PublicationScope Scope { get; }
    }

    [AttributeUsage(AttributeTargets.Method, AllowMultiple = true)]
    public class EventSubscriptionAttribute : Attribute
    {
        public EventSubscriptionAttribute(string topic)
        {
            Topic = topic;
        }

        public string Topic { get; }
        public ThreadOption Thread { get; set; }
    }

    /// <summary>
    /// The topics of one application (kept by the root work item).
    /// </summary>
    internal class EventTopics
    {
        private class Subscription
        {
            public object Target;
            public MethodInfo Method;
            public ThreadOption Thread;
        }

        private class Publisher
        {
            public EventTopics Topics;
            public string Topic;
            public object Source;

            public void Fire(object sender, EventArgs e)
            {
                Topics.Fire(Topic, sender, e);
            }
        }

        private readonly Dictionary<string, List<Subscription>> mSubscriptions = new Dictionary<string, List<Subscription>>();
        private readonly List<KeyValuePair<EventInfo, Delegate>> mPublications = new List<KeyValuePair<EventInfo, Delegate>>();
        private Thread mUiThread;
        private SynchronizationContext mUiContext;

        public void AddPublication(string topic, object source, EventInfo ev)
        {
            Publisher publisher = new Publisher { Topics = this, Topic = topic, Source = source };
            Delegate handler = Delegate.CreateDelegate(ev.EventHandlerType, publisher, typeof(Publisher).GetMethod("Fire"));
            ev.AddEventHandler(source, handler);
            mPublications.Add(new KeyValuePair<EventInfo, Delegate>(ev, handler));
        }

        public void AddSubscription(string topic, object target, MethodInfo method, ThreadOption thread)
        {
            if (mUiContext == null && SynchronizationContext.Current != null)
            {
                mUiThread = System.Threading.Thread.CurrentThread;
                mUiContext = SynchronizationContext.Current;
            }
            List<Subscription> list;
            if (!mSubscriptions.TryGetValue(topic, out list))
            {
                mSubscriptions[topic] = list = new List<Subscription>();
            }
            list.Add(new Subscription { Target = target, Method = method, Thread = thread });
        }

        /// <summary>
        /// Drops the subscriptions and publications of an object taken out of its work item.
        /// </summary>
        public void Forget(object item)
        {
            foreach (List<Subscription> list in mSubscriptions.Values)
            {
                list.RemoveAll(s => ReferenceEquals(s.Target, item));
            }
            foreach (KeyValuePair<EventInfo, Delegate> pub in mPublications.Where(p => ReferenceEquals(((Publisher)p.Value.Target).Source, item)).ToList())
            {
                pub.Key.RemoveEventHandler(item, pub.Value);
                mPublications.Remove(pub);
            }
        }

        private void Fire(string topic, object sender, EventArgs e)
        {
            List<Subscription> list;
            if (!mSubscriptions.TryGetValue(topic, out list))
            {
                return;
            }
            foreach (Subscription sub in list.ToList())
            {
                if (sub.Thread == ThreadOption.UserInterface && mUiContext != null && System.Threading.Thread.CurrentThread != mUiThread)
                {
                    mUiContext.Send(_ => Invoke(sub, sender, e), null);
                }
                else
                {
                    Invoke(sub, sender, e);
                }
            }
        }

        private static void Invoke(Subscription sub, object sender, EventArgs e)
        {
            try
            {
                sub.Method.Invoke(sub.Target, new object[] { sender, e });
            }
            catch (TargetInvocationException ex)
            {
                ExceptionDispatchInfo.Capture(ex.InnerException).Throw();
            }
        }
    }
}
