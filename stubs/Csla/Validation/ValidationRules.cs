// Stand-in for the CSLA business-object framework (Csla.Validation): rule delegates, rule
// arguments and the per-object rule list that keeps the broken rules of its business object.
using System;
using System.Collections.Generic;
using System.Linq;

namespace Csla.Validation
{
    /// <summary>A rule: returns False and sets e.Description when the target breaks it.</summary>
    public delegate bool RuleHandler(object target, RuleArgs e);

    public delegate bool RuleHandler<T>(T target, RuleArgs e);

    [Serializable]
    public class RuleArgs
    {
        public RuleArgs(string propertyName) { PropertyName = propertyName; }

        public string PropertyName { get; private set; }

        public string Description { get; set; }
    }

    [Serializable]
    public class BrokenRule
    {
        internal BrokenRule(string ruleName, string property, string description)
        {
            RuleName = ruleName; Property = property; Description = description;
        }

        public string RuleName { get; private set; }
        public string Property { get; private set; }
        public string Description { get; private set; }
    }

    /// <summary>
    /// The rules of one business object. The rules themselves are not serialized; the owner adds
    /// them again after a copy. The broken rules travel with the object.
    /// </summary>
    [Serializable]
    public class ValidationRules
    {
        private class Rule
        {
            public string Name;
            public RuleHandler Handler;
            public RuleArgs Args;
        }

        [NonSerialized] private object _target;
        [NonSerialized] private List<Rule> _rules;
        [NonSerialized] private Dictionary<string, List<string>> _dependants;
        private readonly List<BrokenRule> _broken = new List<BrokenRule>();

        internal ValidationRules(object target) { SetTarget(target); }

        internal void SetTarget(object target)
        {
            _target = target;
            _rules = new List<Rule>();
            _dependants = new Dictionary<string, List<string>>();
        }

        internal IList<BrokenRule> BrokenRules { get { return _broken; } }

        public void AddRule(RuleHandler handler, string propertyName)
        {
            AddRule(handler, new RuleArgs(propertyName));
        }

        public void AddRule(RuleHandler handler, RuleArgs args)
        {
            _rules.Add(new Rule { Name = handler.Method.Name + "/" + args.PropertyName, Handler = handler, Args = args });
        }

        public void AddRule<T>(RuleHandler<T> handler, string propertyName)
        {
            var args = new RuleArgs(propertyName);
            _rules.Add(new Rule { Name = handler.Method.Name + "/" + propertyName, Handler = (t, e) => handler((T)t, e), Args = args });
        }

        /// <summary>Checking propertyName also checks dependantPropertyName (and the reverse when bidirectional).</summary>
        public void AddDependantProperty(string propertyName, string dependantPropertyName, bool isBidirectional)
        {
            AddDependant(propertyName, dependantPropertyName);
            if (isBidirectional) AddDependant(dependantPropertyName, propertyName);
        }

        private void AddDependant(string propertyName, string dependant)
        {
            List<string> list;
            if (!_dependants.TryGetValue(propertyName, out list)) _dependants[propertyName] = list = new List<string>();
            if (!list.Contains(dependant)) list.Add(dependant);
        }

        public void CheckRules()
        {
            foreach (var rule in _rules) Run(rule);
        }

        public void CheckRules(string propertyName)
        {
            var names = new List<string> { propertyName };
            List<string> dependants;
            if (_dependants.TryGetValue(propertyName, out dependants)) names.AddRange(dependants);
            foreach (var rule in _rules.Where(r => names.Contains(r.Args.PropertyName))) Run(rule);
        }

        private void Run(Rule rule)
        {
            rule.Args.Description = null;
            _broken.RemoveAll(b => b.RuleName == rule.Name);
            if (!rule.Handler(_target, rule.Args))
                _broken.Add(new BrokenRule(rule.Name, rule.Args.PropertyName, rule.Args.Description ?? rule.Name));
        }
    }
}
