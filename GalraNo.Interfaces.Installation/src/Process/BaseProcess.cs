using System;
using System.Collections.Generic;
using System.IO;
using GalraNo.Interfaces.Installation.Contracts.Configuration;
using GalraNo.Interfaces.Installation.Contracts.Core;
using GalraNo.Interfaces.Installation.Contracts.Process;

namespace GalraNo.Interfaces.Installation.Process
{
	/// <summary>
	/// Runs the components in list order and, on failure or cancellation, reverts from the current
	/// component back to the first, so every component's Revert must tolerate running after a
	/// partial or absent Execute.
	/// </summary>
	public class BaseProcess : IProcess, IProgressEventHandler
	{
		/// <summary>
		/// This constructor sets up the process state and an empty list of components.
		/// </summary>
		public BaseProcess()
		{
			State = new DeploymentProcessState();
			CurrentProcessIndex = 0;
			Components = new List<IProcessComponent>();
		}

		/// <summary>
		/// The writer is optional; every log call checks for null, so a process built without one
		/// runs silently.
		/// </summary>
		public BaseProcess(TextWriter writer)
			: this()
		{
			LogWriter = writer;
		}

		/// <summary>
		/// Gets or sets the log writer.
		/// </summary>
		/// <value>
		/// The log writer.
		/// </value>
		protected TextWriter LogWriter { get; set; }

		/// <summary>
		/// Gets or sets the configuration.
		/// </summary>
		/// <value>
		/// The configuration.
		/// </value>
		protected RosettaInstallConfiguration Configuration { get; set; }

		/// <summary>
		/// Gets or sets the components.
		/// </summary>
		/// <value>
		/// The components.
		/// </value>
		protected List<IProcessComponent> Components { get; set; }

		/// <summary>
		/// Gets or sets the state of the process.
		/// </summary>
		/// <value>
		/// The state of the process.
		/// </value>
		protected DeploymentProcessState State { get; set; }

		/// <summary>
		/// Gets or sets the index into the Components collection for the component
		/// that is currently being executed.
		/// </summary>
		/// <value>
		/// The index into the Components collection for the component
		/// that is currently being executed.
		/// </value>
		protected int CurrentProcessIndex { get; set; }

		/// <summary>
		/// Determines if this deployment was cancelled
		/// </summary>
		/// <value>
		///   <c>true</c> if cancelled; otherwise, <c>false</c>.
		/// </value>
		protected bool Cancelled
		{
			get
			{
				lock (CancelLock)
				{
					return innerCanceled;
				}
			}
			set
			{
				lock (CancelLock)
				{
					innerCanceled = value;
				}
			}
		}

		/// <summary>
		/// The lock is static, so all process instances share it, although each keeps its own
		/// cancel flag.
		/// </summary>
		private static readonly object CancelLock = new object();
		protected bool innerCanceled = false;

		/// <summary>
		/// This function is called to load the configuration that will be
		/// used for installing and reverting the process
		/// </summary>
		/// <param name="configuration">The configuration.</param>
		public virtual void LoadConfiguration(RosettaInstallConfiguration configuration)
		{
			Configuration = configuration;
		}

		/// <summary>
		/// This function is called to execute the process based on the loaded configuration
		/// </summary>
		public virtual DeploymentProcessState Execute()
		{
			// Restarting at zero means a second call reruns every component against the same
			// State, whose log keeps earlier entries.
			CurrentProcessIndex = 0;
			while (CurrentProcessIndex < Components.Count)
			{
				//Check if this process was cancelled
				//If so, perform the context-dependent revert action
				if (Cancelled)
				{
					State.Status = DeploymentProcessStateStatus.Cancelled;
					// Revert begins at CurrentProcessIndex, which here is the component not yet
					// executed, so it is reverted too.
					Revert();
					break;
				}

				var component = Components[CurrentProcessIndex];
				if (LogWriter != null)
				{
					LogWriter.WriteLine("Executing Component: {0}", component.GetType().FullName);
				}

				HookupProgressEvent(component);
				component.LoadConfiguration(Configuration);
				var result = component.Execute();
				UnHookProgressEvent(component);

				// This status survives later successful components, but a later failure or
				// cancellation overwrites it.
				if (result.Status == OperationStatus.SuccessWithoutHieUpdate)
				{
					State.Status = DeploymentProcessStateStatus.SuccessWithoutUpdatingHieGateway;
				}

				if (result.Status == OperationStatus.Failure)
				{
					//Execute the process-specific revert function 
					State.Status = DeploymentProcessStateStatus.ErrorExecuting;

					//Add the error description to the log
					State.Log.Add(result.Error);

					if (LogWriter != null)
					{
						LogWriter.WriteLine("Error Executing Component: {0} Error: {1}", component.GetType().FullName,
							result.Error);
					}

					// The failed component is reverted first, followed by those before it.
					Revert();
					break;
				}

				CurrentProcessIndex++;
			}

			return State;
		}

		/// <summary>
		/// This function is called when a client requests a cancel of an in-progress process
		/// </summary>
		public virtual void Cancel()
		{
			Cancelled = true;
		}

		/// <summary>
		/// This event is fired every time a process component sends progress.
		/// </summary>
		public event EventHandler<ProgressEventArgs> ProgressChanged;

		/// <summary>
		/// This function performs a process-specific task to revert the changes made by
		/// the deployment logic
		/// </summary>
		protected virtual void Revert()
		{
			// Walks backward to index 0 inclusive; a failed revert is logged and the walk
			// continues, so one bad component does not stop the rest.
			while (CurrentProcessIndex >= 0)
			{
				var component = Components[CurrentProcessIndex];
				HookupProgressEvent(component);
				var result = component.Revert();
				UnHookProgressEvent(component);

				if (result.Status != OperationStatus.Success)
				{
					//There is an error reverting the changes, so log the information
					State.Status = GetStateStatusForRevertError();
					State.Log.Add(result.Error);
				}

				CurrentProcessIndex--;
			}

			// Runs even after revert errors; the default mapping returns the error status
			// unchanged in that case, because it only maps ErrorExecuting and Cancelled.
			State.Status = GetStateStatusForRevertSuccess();
		}

		/// <summary>
		/// This function is called before a component is executed allowing
		/// this object to register an event for receiving progress updates
		/// from the component
		/// </summary>
		/// <param name="component">The component.</param>
		protected virtual void HookupProgressEvent(IProcessComponent component)
		{
			// Subscribes the current handlers of this process's event; handlers added to the
			// process while a component runs do not reach that component.
			component.ProgressChanged += ProgressChanged;
		}

		/// <summary>
		/// This function is called after a component has finished executing
		/// so this object can unhook to the progress event from the component.
		/// </summary>
		/// <param name="component">The component.</param>
		protected virtual void UnHookProgressEvent(IProcessComponent component)
		{
			component.ProgressChanged -= ProgressChanged;
		}

		/// <summary>
		/// Gets the state of the state status to return to the caller when
		/// there is an error reverting to the original state.
		/// </summary>
		protected virtual DeploymentProcessStateStatus GetStateStatusForRevertError()
		{
			//By default, if the process did not fail , but was cancelled
			//return CancelledAndErrorUndoingChanges
			//Derived classes can override this to do additional process-specific
			//work.
			if (State.Status == DeploymentProcessStateStatus.ErrorExecuting)
			{
				return DeploymentProcessStateStatus.ErrorExecutingAndUndoingChanges;
			}

			if (State.Status == DeploymentProcessStateStatus.Cancelled)
			{
				return DeploymentProcessStateStatus.CancelledAndErrorUndoingChanges;
			}

			return State.Status;
		}

		/// <summary>
		/// Gets the state status to return to the client when everything on the server
		/// was set back to its original state propery;
		/// </summary>
		protected virtual DeploymentProcessStateStatus GetStateStatusForRevertSuccess()
		{
			//By default, if the process did not fail , but was cancelled
			//return CancelledAndChangesSuccessfullyUndone
			//Derived classes can override this to do additional process-specific
			//work.
			if (State.Status == DeploymentProcessStateStatus.ErrorExecuting)
			{
				return DeploymentProcessStateStatus.ErrorExecutingAndChangesSuccessfullyUndone;
			}

			if (State.Status == DeploymentProcessStateStatus.Cancelled)
			{
				return DeploymentProcessStateStatus.CancelledAndChangesSuccessfullyUndone;
			}

			return State.Status;
		}
	}
}
