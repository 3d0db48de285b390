namespace GalraNo.PatientPortal.Common.DI
{
    using System;
    using StructureMap;
    using StructureMap.Pipeline;

    /// <summary>
    /// Encapsulate extensions to StructureMap that simplify registration of types.
    /// </summary>
    public static class StructureMapExtensions
    {
        /// <summary>
        /// Registers the singleton.
        /// </summary>
        /// <typeparam name="TFrom">The type of for.</typeparam>
        /// <param name="container">The container.</param>
        /// <param name="instance">The instance.</param>
        public static void RegisterSingleton<TFrom>(this IContainer container, TFrom instance)
        {
            // A null container is rejected here, before Configure is reached, so the caller sees
            // ArgumentNullException rather than a NullReferenceException.
            if (container == null) throw new ArgumentNullException("container");
            // Every resolve of TFrom returns this same instance, even when it is null, because the
            // singleton lifecycle is applied to a concrete value.
            container.Configure(cfg => cfg.For<TFrom>().LifecycleIs(new SingletonLifecycle()).UseInstance(new ObjectInstance(instance)));
        }

        /// <summary>
        /// Registers the singleton.
        /// </summary>
        /// <typeparam name="TFrom">The type of for.</typeparam>
        /// <typeparam name="TTo">The type of to.</typeparam>
        /// <param name="container">The container.</param>
        public static void RegisterSingleton<TFrom, TTo>(this IContainer container) where TTo : TFrom
        {
            if (container == null) throw new ArgumentNullException("container");
            // TTo is built on the first resolve of TFrom, and that one object is then shared. The
            // constraint TTo : TFrom enforces the mapping at compile time.
            container.Configure(cfg => cfg.For<TFrom>().LifecycleIs(new SingletonLifecycle()).Use<TTo>());
        }

        /// <summary>
        /// Registers the singleton.
        /// </summary>
        /// <typeparam name="T"></typeparam>
        /// <param name="container">The container.</param>
        /// <param name="name">The name.</param>
        /// <param name="instance">The instance.</param>
        public static void RegisterSingleton<T>(this IContainer container, string name, T instance)
        {
            if (container == null) throw new ArgumentNullException("container");
            // An empty name is rejected the same way as a null name, because a named registration
            // needs a key to be resolved by.
            if (string.IsNullOrEmpty(name)) throw new ArgumentNullException("name");
            // This adds a named instance beside any default for T, so resolving by this name
            // returns the given object.
            container.Configure(cfg => cfg.For<T>().LifecycleIs(new SingletonLifecycle()).UseInstance(new ObjectInstance(instance).Named(name)));
        }

        /// <summary>
        /// Registers the singleton.
        /// </summary>
        /// <typeparam name="T"></typeparam>
        /// <param name="container">The container.</param>
        public static void RegisterSingleton<T>(this IContainer container)
        {
            if (container == null) throw new ArgumentNullException("container");
            // This sets only the lifecycle and gives no concrete type, so any Use for T has to
            // come from another registration.
            container.Configure(cfg => cfg.For<T>().LifecycleIs(new SingletonLifecycle()));
        }

        /// <summary>
        /// Registers the type.
        /// </summary>
        /// <typeparam name="TFrom">The type of the from.</typeparam>
        /// <typeparam name="TTo">The type of to.</typeparam>
        /// <param name="container">The container.</param>
        public static void RegisterType<TFrom, TTo>(this IContainer container) where TTo : TFrom
        {
            if (container == null) throw new ArgumentNullException("container");
            // The unique-per-request lifecycle gives a new TTo on every resolve, even within a
            // single object graph.
            container.Configure(cfg => cfg.For<TFrom>().LifecycleIs(new UniquePerRequestLifecycle()).Use<TTo>());
        }

        /// <summary>
        /// Registers the type.
        /// </summary>
        /// <param name="container">The container.</param>
        /// <param name="from">From.</param>
        /// <param name="to">To.</param>
        public static void RegisterType(this IContainer container, Type from, Type to)
        {
            if (container == null) throw new ArgumentNullException("container");
            if (from == null) throw new ArgumentNullException("from");
            if (to == null) throw new ArgumentNullException("to");
            // Assignability is checked here because the Type overload has no generic constraint to
            // catch a bad pairing at compile time.
            if (!from.IsAssignableFrom(to)) throw new InvalidOperationException(String.Format("{0} is not a type of {1}", to.Name, from.Name));
            container.Configure(cfg => cfg.For(from).LifecycleIs(new UniquePerRequestLifecycle()).Use(to));
        }

        /// <summary>
        /// Registers the type.
        /// </summary>
        /// <param name="container">The container.</param>
        /// <param name="type">Type used for both contract and implementation</param>
        public static void RegisterType(this IContainer container, Type type)
        {
            if (container == null) throw new ArgumentNullException("container");
            // The parameter is named "type", but the exception reports "from".
            if (type == null) throw new ArgumentNullException("from");
            // The type is both contract and implementation, so it has to be a concrete type the
            // container can construct.
            container.Configure(cfg => cfg.For(type).LifecycleIs(new UniquePerRequestLifecycle()).Use(type));
        }

        /// <summary>
        /// Registers the type and get instance.
        /// </summary>
        /// <typeparam name="TFrom">The type of the from.</typeparam>
        /// <typeparam name="TTo">The type of to.</typeparam>
        /// <param name="container">The container.</param>
        /// <returns></returns>
        public static TFrom RegisterTypeAndGetInstance<TFrom, TTo>(this IContainer container) where TTo : TFrom
        {
            if (container == null) throw new ArgumentNullException("container");
            RegisterType<TFrom, TTo>(container);
            // The instance is resolved straight after registration, so it always uses the mapping
            // just made and is never shared.
            return container.GetInstance<TFrom>();
        }

        /// <summary>
        /// Registers the type and get instance.
        /// </summary>
        /// <param name="container">The container.</param>
        /// <param name="from">From.</param>
        /// <param name="to">To.</param>
        /// <returns></returns>
        public static object RegisterTypeAndGetInstance(this IContainer container, Type from, Type to)
        {
            if (container == null) throw new ArgumentNullException("container");
            if (from == null) throw new ArgumentNullException("from");
            if (to == null) throw new ArgumentNullException("to");
            // This repeats the check that RegisterType makes, but with a different message, so
            // this overload reports failures in its own wording.
            if (!from.IsAssignableFrom(to)) throw new InvalidOperationException("The type from must be assignable from the type to");
            RegisterType(container, from, to);
            return container.GetInstance(from);
        }

        /// <summary>
        /// Registers the type and get instance.
        /// </summary>
        /// <param name="container">The container.</param>
        /// <param name="type">Type</param>
        /// <returns></returns>
        public static object RegisterTypeAndGetInstance(this IContainer container, Type type)
        {
            if (container == null) throw new ArgumentNullException("container");
            if (type == null) throw new ArgumentNullException("from");
            RegisterType(container, type);
            return container.GetInstance(type);
        }

        /// <summary>
        /// Registers the type and get instance.
        /// </summary>
        /// <typeparam name="T"></typeparam>
        /// <param name="container">The container.</param>
        /// <returns></returns>
        public static T RegisterTypeAndGetInstance<T>(this IContainer container)
        {
            if (container == null) throw new ArgumentNullException("container");
            RegisterType(container, typeof(T));
            return container.GetInstance<T>();
        }

        /// <summary>
        /// Registers the type.
        /// </summary>
        /// <typeparam name="T"></typeparam>
        /// <param name="container">The container.</param>
        public static void RegisterType<T>(this IContainer container)
        {
            if (container == null) throw new ArgumentNullException("container");
            container.Configure(cfg => cfg.For<T>().LifecycleIs(new UniquePerRequestLifecycle()).Use<T>());
        }

        /// <summary>
        /// Registers the type.
        /// </summary>
        /// <param name="container">The container.</param>
        /// <param name="factoryFunction">The factory function.</param>
        public static void RegisterType<T>(this IContainer container, Func<T> factoryFunction)
        {
            // Unlike the other overloads, this one never checks container. The factory runs on
            // every resolve because of the per-request lifecycle.
            container.Configure(cfg => cfg.For<T>().LifecycleIs(new UniquePerRequestLifecycle()).Use(() => factoryFunction()));
        }
    }
}
