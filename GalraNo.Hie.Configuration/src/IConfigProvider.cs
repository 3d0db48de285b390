/*
 * Contracts for loading and saving a typed configuration, looking one up by type, and validating a
 * configuration or its dependencies, which yields error records or messages.
 */
using System.Collections.Generic;

namespace GalraNo.Hie.Configuration
{
  public interface IConfigProvider<TConfig> where TConfig : class
  {
    TConfig Load();
    void Save(TConfig config);
  }

  public interface IConfigRegistry
  {
    TConfig GetConfig<TConfig>();
  }

  public interface IConfigValidator
  {
    IEnumerable<ErrorInfo> Validate(object config);
  }

  public interface IDependencyValidator<T> where T:class
  {
    IEnumerable<string> IsValid(T config);
  }
}
