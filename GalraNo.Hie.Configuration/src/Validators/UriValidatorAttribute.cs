using System;
using System.ComponentModel.DataAnnotations;
using GalraNo.Hie.Core.Extensions;

namespace GalraNo.Hie.Configuration.Validators
{
  /// <summary>
  /// Null or empty values pass, so mark a value as required separately.
  /// </summary>
  public class UriValidatorAttribute : ValidationAttribute
  {
    public override bool IsValid(object value)
    {
      if (value == null || value.ToString().IsNullOrEmpty())
      {
        // This is not our job.
        return true;
      }

      Uri uriRes;      
      // Relative URIs fail because only absolute ones are accepted.
      return Uri.TryCreate(value.ToString(), UriKind.Absolute, out uriRes);
    }
  }
}
