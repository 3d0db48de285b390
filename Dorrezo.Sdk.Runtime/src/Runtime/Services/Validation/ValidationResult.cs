using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;

namespace Dorrezo.Sdk.Runtime.Services.Validation
{
  /// <summary>
  /// Type containing information and convenienve methods regarding a violation.
  /// </summary>
  [Serializable]
  public class Violation
  {
    private object _Target = null;
    private string _PropertyName = null;
    private string _Message = null;
    private ViolationType _Reason;
    private Constraint _ViolatedConstraint = null;
    private Path _Path = null;
    private string _RuleSet = null;

    /// <summary>
    /// Reason for the violation.
    /// </summary>
    public ViolationType Reason { get { return _Reason; } }
    /// <summary>
    /// The constraint that is responsible for the violation (for inspection of derived types).
    /// </summary>
    public Constraint ViolatedConstraint { get { return _ViolatedConstraint; } }
    /// <summary>
    /// Severity of the violation.
    /// </summary>
    public Severity Severity { get { return _ViolatedConstraint.Severity; } }
    /// <summary>
    /// The ruleset that the violated constraint is subordinated (for grouping).
    /// </summary>
    public string RuleSet { get { return _RuleSet; } }
    /// <summary>
    /// The target object, on which the violation was detected.
    /// </summary>
    public object Target { get { return _Target; } }
    /// <summary>
    /// The property, which was specified for tests.
    /// </summary>
    public string PropertyName { get { return _PropertyName; } }
    /// <summary>
    /// A textual message for the constraint (raw format).
    /// </summary>
    public string Message { get { return _Message; } }
    /// <summary>
    /// Path to the target object.
    /// </summary>
    public Path Path { get { return _Path; } }

    /// <summary>
    /// Deserialization support constructor
    /// </summary>
    public Violation() { }

    /// <summary>
    /// Initializes a violation
    /// </summary>
    /// <param name="violatedConstraint">Constraint that the violation was detected in</param>
    /// <param name="reason">Specific reason that the violation</param>
    /// <param name="target">Object that the violation occurred in</param>
    /// <param name="propertyName">Name of the property that the violation occured in</param>
    /// <param name="path">Path to the property</param>
    /// <param name="message">Validation message</param>
    /// <param name="ruleSet">Ruleset that the constraint claims responsiblity</param>
    public Violation(Constraint violatedConstraint, ViolationType reason, object target, string propertyName, Path path, string message, string ruleSet)
    {
      // Severity is not stored; it is read from this constraint on every access, so Severity needs
      // a constraint to be set. The parameterless constructor leaves every field null.
      _ViolatedConstraint = violatedConstraint;
      _Reason = reason;
      _Target = target;
      _PropertyName = propertyName;
      _Message = message;
      _RuleSet = ruleSet;
      _Path = path;
    }
  }

  /// <summary>
  /// Class for the result of a validation
  /// </summary>
  /// <remarks>Validation states "Valid" if there are no violations with severity Error</remarks>
  [Serializable]
  public class ValidationResult
  {
    /// <summary>
    /// The result counts as valid when no violation has severity Error; violations of any other
    /// severity do not affect IsValid.
    /// </summary>
    private ReadOnlyCollection<Violation> _Violations;

    /// <summary>
    /// No call of base initialize
    /// parameter may be null for no violations
    /// </summary>
    /// <param name="violations"></param>
    internal ValidationResult(IList<Violation> violations)
    {
      if (violations != null)
      {
        // ReadOnlyCollection wraps the caller's list without copying it, so later changes to that
        // list show through here.
        _Violations = new ReadOnlyCollection<Violation>(violations);
      }
      else
      {
        // Null input becomes an empty collection, so Violations is never null.
        _Violations = new ReadOnlyCollection<Violation>(new List<Violation>());
      }
    }

    /// <summary>
    /// The complete set of violations (read-only)
    /// </summary>
    public ReadOnlyCollection<Violation> Violations { get { return _Violations; } }
    /// <summary>
    /// True if there are no violations
    /// </summary>
    public bool IsValid { get { return SelectSeverity(Severity.Error).Count == 0; } }

    /// <summary>
    /// Returns a subset of the violations, i.e. those referring to the given target object.
    /// </summary>
    /// <param name="target">Target object</param>
    /// <returns>Selected violations (maybe none)</returns>
    public ReadOnlyCollection<Violation> SelectTarget(object target)
    {
      List<Violation> selection = new List<Violation>();
      foreach (Violation violation in _Violations)
      {
        // Reference comparison on object: a distinct but equal object does not match.
        if (violation.Target == target)
        {
          selection.Add(violation);
        }
      }

      return new ReadOnlyCollection<Violation>(selection);
    }

    /// <summary>
    /// Returns a subset of the violations, i.e. those with a matching ruleset (generating constraint).
    /// </summary>
    /// <param name="ruleSet">Ruleset (several must be separated by ',')</param>
    /// <returns>Selected violations (maybe none)</returns>
    public ReadOnlyCollection<Violation> SelectRuleSet(string ruleSet)
    {
      List<Violation> selection = new List<Violation>();

      // A null ruleSet selects nothing, not everything.
      if (ruleSet != null)
      {
        // Split does not trim and Contains is case-sensitive. "a, b" yields "a" and " b", and " b"
        // only matches a rule set named exactly " b".
        List<string> ruleSets = new List<string>(ruleSet.Split(','));

        foreach (Violation violation in _Violations)
        {
          if (ruleSets.Contains(violation.RuleSet))
          {
            selection.Add(violation);
          }
        }
      }

      return new ReadOnlyCollection<Violation>(selection);
    }
    /// <summary>
    /// Returns a subset of the violations, i.e. those with a matching severity.
    /// </summary>
    /// <param name="severity">Specified severity.</param>
    /// <returns>Selected violations (maybe none)</returns>
    public ReadOnlyCollection<Violation> SelectSeverity(Severity severity)
    {
      List<Violation> selection = new List<Violation>();
      foreach (Violation violation in _Violations)
      {
        // Exact match, not a threshold: selecting Warning does not include Error violations.
        if (violation.Severity == severity)
        {
          selection.Add(violation);
        }
      }

      return new ReadOnlyCollection<Violation>(selection);
    }
  }
}
