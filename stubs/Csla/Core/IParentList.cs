// Stand-in for the CSLA business-object framework: the link from a child business object back
// to the list that holds it.
namespace Csla.Core
{
    internal interface IParentList
    {
        /// <summary>A child was marked saved; the list forgets the children removed before.</summary>
        void ChildMarkedOld();
    }
}
