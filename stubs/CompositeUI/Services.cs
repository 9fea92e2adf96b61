// Stand-in for the Composite UI Application Block: the services handed to the shell and to
// [ServiceDependency] members, and the ObjectBuilder attributes that steer the builder.
namespace Microsoft.Practices.CompositeUI.Services
{
    /// <summary>
    /// The work item type catalog the shell is given; the project registers no types in it.
    /// </summary>
    public interface IWorkItemTypeCatalogService
    {
    }

    internal class WorkItemTypeCatalogService : IWorkItemTypeCatalogService
    {
    }
}

namespace Microsoft.Practices.ObjectBuilder
{
    using System;

    /// <summary>
    /// The builder fills the property with a new instance built in the same work item.
    /// </summary>
    [AttributeUsage(AttributeTargets.Property | AttributeTargets.Parameter)]
    public class CreateNewAttribute : Attribute
    {
    }

    /// <summary>
    /// The constructor the builder uses; its parameters are resolved as services.
    /// </summary>
    [AttributeUsage(AttributeTargets.Constructor)]
    public class InjectionConstructorAttribute : Attribute
    {
    }
}
