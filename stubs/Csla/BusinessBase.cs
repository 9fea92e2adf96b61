// Stand-in for the CSLA business-object framework (Csla.BusinessBase): new/dirty/child state,
// validation rules with broken-rule texts for data binding (IDataErrorInfo), change
// notification, and Clone as a deep copy. Only the members this project calls.
using System;
using System.ComponentModel;
using System.IO;
using System.Linq;
using System.Runtime.Serialization;
using System.Runtime.Serialization.Formatters.Binary;
using Csla.Validation;

namespace Csla
{
    [Serializable]
    public abstract class BusinessBase<T> : INotifyPropertyChanged, IDataErrorInfo
        where T : BusinessBase<T>
    {
        private bool _isNew = true;
        private bool _isDirty = true;
        private bool _isChild;
        private ValidationRules _validationRules;
        [NonSerialized] internal Core.IParentList Parent;

        [field: NonSerialized]
        public event PropertyChangedEventHandler PropertyChanged;

        protected BusinessBase()
        {
            _validationRules = new ValidationRules(this);
            AddBusinessRules();
        }

        [OnDeserialized]
        private void OnDeserializedHandler(StreamingContext context)
        {
            _validationRules.SetTarget(this);
            AddBusinessRules();
        }

        protected abstract object GetIdValue();

        public override string ToString() { return Convert.ToString(GetIdValue()); }

        protected ValidationRules ValidationRules { get { return _validationRules; } }

        protected virtual void AddBusinessRules() { }

        public bool IsNew { get { return _isNew; } }

        public bool IsChild { get { return _isChild; } }

        public virtual bool IsDirty { get { return _isDirty; } }

        public virtual bool IsValid { get { return _validationRules.BrokenRules.Count == 0; } }

        protected void MarkAsChild() { _isChild = true; }

        /// <summary>Saved and unchanged: neither new nor dirty.</summary>
        protected void MarkOld()
        {
            _isNew = false;
            _isDirty = false;
            if (Parent != null) Parent.ChildMarkedOld();
        }

        /// <summary>Reruns the property's rules, marks the object dirty and tells bound controls.</summary>
        protected void PropertyHasChanged(string propertyName)
        {
            _validationRules.CheckRules(propertyName);
            _isDirty = true;
            OnPropertyChanged(propertyName);
        }

        protected virtual void OnPropertyChanged(string propertyName)
        {
            var handler = PropertyChanged;
            if (handler != null) handler(this, new PropertyChangedEventArgs(propertyName));
        }

        /// <summary>A deep copy; event subscribers are not copied.</summary>
        public T Clone()
        {
            var formatter = new BinaryFormatter();
            using (var buffer = new MemoryStream())
            {
                formatter.Serialize(buffer, this);
                buffer.Position = 0;
                return (T)formatter.Deserialize(buffer);
            }
        }

        /// <summary>There is no data portal behind this stand-in; types that save override this.</summary>
        public virtual T Save()
        {
            throw new NotSupportedException("Save is not supported for " + GetType().Name + ".");
        }

        string IDataErrorInfo.Error
        {
            get { return string.Join(Environment.NewLine, _validationRules.BrokenRules.Select(b => b.Description)); }
        }

        string IDataErrorInfo.this[string columnName]
        {
            get
            {
                var rule = _validationRules.BrokenRules.FirstOrDefault(b => b.Property == columnName);
                return rule == null ? "" : rule.Description;
            }
        }
    }
}
