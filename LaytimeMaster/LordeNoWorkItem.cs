/*
 * Root work item for the shell, adding only an installation type that always reports the Master
 * application mode.
 */
using Microsoft.Practices.CompositeUI;
using LordeNo.CommonModule;

namespace LaytimeMaster
{
    public class LordeNoWorkItem : WorkItem
    {

        public LordeNoWorkItem()
        {
        }

        public LordeNo.CommonModule.CommonWorkItem.ApplicationModes InstallationType
        {
            get
            {
                return LordeNo.CommonModule.CommonWorkItem.ApplicationModes.Master;
            }
        }
    }
}
