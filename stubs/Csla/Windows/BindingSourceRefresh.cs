// Stand-in for the CSLA business-object framework (Csla.Windows.BindingSourceRefresh): after a
// bound control writes to its data source, the control reads the value back, so what the
// business object made of the input is what the control shows.
using System.Collections.Generic;
using System.ComponentModel;
using System.Windows.Forms;

namespace Csla.Windows
{
    public class BindingSourceRefresh : Component
    {
        private readonly HashSet<BindingSource> _sources = new HashSet<BindingSource>();

        public BindingSourceRefresh() { }

        public BindingSourceRefresh(IContainer container) { container.Add(this); }

        public void SetReadValuesOnChange(BindingSource source, bool value)
        {
            if (value && _sources.Add(source))
                source.BindingComplete += Source_BindingComplete;
            else if (!value && _sources.Remove(source))
                source.BindingComplete -= Source_BindingComplete;
        }

        private void Source_BindingComplete(object sender, BindingCompleteEventArgs e)
        {
            if (e.BindingCompleteContext == BindingCompleteContext.DataSourceUpdate
                && e.BindingCompleteState == BindingCompleteState.Success && e.Binding != null)
                e.Binding.ReadValue();
        }

        protected override void Dispose(bool disposing)
        {
            if (disposing)
            {
                foreach (var source in _sources) source.BindingComplete -= Source_BindingComplete;
                _sources.Clear();
            }
            base.Dispose(disposing);
        }
    }
}
