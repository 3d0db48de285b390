namespace GalraNo.GaldaRel
{
	using System;
	using System.Collections.Generic;
	using System.ComponentModel;

	/// <summary>
	/// A simple undo/redo history to maintain <see cref="IUndoableCommand"/>s.
	/// </summary>
	internal class UndoManager : System.ComponentModel.Component
	{
		#region - Fields -

		private LinkedList<IUndoableCommand> m_Undo;
		private LinkedList<IUndoableCommand> m_Redo;

		#endregion

		#region - Events -

		/// <summary>
		/// Occurs after a command is pushed on the undo or redo stack.
		/// </summary>
		public event EventHandler AfterCommandPushed;

		/// <summary>
		/// Occurs after a command has been re-executed.
		/// </summary>
		public event EventHandler AfterRedo;

		/// <summary>
		/// Occurs after a command has been reversed.
		/// </summary>
		public event EventHandler AfterUndo;

		/// <summary>
		/// Occurs immediately before a command is re-executed.
		/// </summary>
		public event EventHandler BeforeRedo;

		/// <summary>
		/// Occurs immediately before a command is reversed.
		/// </summary>
		public event EventHandler BeforeUndo;

		#endregion
		
		#region - Constructors & Destructor -

		/// <summary>
		/// Initializes a new instance of the <see cref="UndoManager"/> class.
		/// </summary>
		public UndoManager()
		{
			// note that we could limit the amount of memory used by limiting the undo and or redo
			// history.  This is made desirable by the fact that some commands may dispose of
			// references that they own if they are removed without being undone and redone.
			// witness the behavior we've built into Push();

			m_Undo = new LinkedList<IUndoableCommand>();
			m_Redo = new LinkedList<IUndoableCommand>();
		}

		#endregion

		#region - Public Methods -

		/// <summary>
		/// Executes the specified command and adds it to the Undo stack.
		/// </summary>
		/// <param name="command">The command to execute.</param>
		public void Do(IUndoableCommand command)
		{
			// The command runs before it is recorded. If Do throws, nothing is pushed and the redo
			// history stays intact.
			command.Do();
			Push(command);
		}

		#endregion

		#region - Private Methods -

		/// <summary>
		/// Raises the <see cref="AfterCommandPushed"/> event.
		/// </summary>
		private void OnAfterCommandPushed()
		{
			if (AfterCommandPushed != null)
			{
				// Handler exceptions are swallowed so a failing listener cannot leave the two
				// lists half-updated.
				try
				{
					AfterCommandPushed(this, EventArgs.Empty);
				}
				catch { }
			}
		}

		/// <summary>
		/// Raises the <see cref="AfterRedo"/> event.
		/// </summary>
		private void OnAfterRedo()
		{
			if (AfterRedo != null)
			{
				try
				{
					AfterRedo(this, EventArgs.Empty);
				}
				catch { }
			}
		}

		/// <summary>
		/// Raises the <see cref="AfterUndo"/> event.
		/// </summary>
		private void OnAfterUndo()
		{
			if (AfterUndo != null)
			{
				try
				{
					AfterUndo(this, EventArgs.Empty);
				}
				catch { }
			}
		}

		/// <summary>
		/// Raises the <see cref="BeforeRedo"/> event.
		/// </summary>
		private void OnBeforeRedo()
		{
			if (BeforeRedo != null)
			{
				try
				{
					BeforeRedo(this, EventArgs.Empty);
				}
				catch { }
			}
		}

		/// <summary>
		/// Raises the <see cref="BeforeUndo"/> event.
		/// </summary>
		private void OnBeforeUndo()
		{
			if (BeforeUndo != null)
			{
				try
				{
					BeforeUndo(this, EventArgs.Empty);
				}
				catch { }
			}
		}

		#endregion

		#region - Public Methods -

		/// <summary>
		/// Push a command onto the undo stack. Client code is responsible for executing the command.
		/// </summary>
		/// <param name="command">The command to push.</param>
		public void Push(IUndoableCommand command)
		{
			// The head of each list is the top of its stack. Undo and Redo both work from First.
			m_Undo.AddFirst(command);

			// forget the old future when we add a new command
			foreach (IUndoableCommand cmd in m_Redo)
			{
				if (cmd is IDisposable)
					((IDisposable)cmd).Dispose();
			}

			m_Redo.Clear();

			OnAfterCommandPushed();
		}

		/// <summary>
		/// Re-executes the next command on the redo stack.
		/// </summary>
		public void Redo()
		{
			// BeforeRedo fires before the stack is checked. On an empty redo stack, RemoveFirst
			// throws InvalidOperationException, so callers should test RedoStackCount first.
			OnBeforeRedo();

			LinkedListNode<IUndoableCommand> cmdNode = m_Redo.First;
			m_Redo.RemoveFirst();
			cmdNode.Value.Do();
			// The existing node is moved between lists rather than copied, so the same command
			// instance travels back and forth between undo and redo.
			m_Undo.AddFirst(cmdNode);

			OnAfterRedo();
		}

		/// <summary>
		/// Gets a value describing the number of items on the redo stack.
		/// </summary>
		[Browsable(false)]
		public int RedoStackCount
		{
			get
			{
				return m_Redo.Count;
			}
		}

		/// <summary>
		/// Undoes the next command on the undo stack.
		/// </summary>
		public void Undo()
		{
			// As with Redo, an empty undo stack throws here after BeforeUndo has already fired.
			// Check UndoStackCount first.
			OnBeforeUndo();

			LinkedListNode<IUndoableCommand> cmdNode = m_Undo.First;
			m_Undo.RemoveFirst();
			// The command is moved to redo only after Undo succeeds. If Undo throws, the command
			// has already been removed from the undo stack and is not added to redo.
			cmdNode.Value.Undo();
			m_Redo.AddFirst(cmdNode);

			OnAfterUndo();
		}

		/// <summary>
		/// Gets a value describing the number of items on the undo stack.
		/// </summary>
		[Browsable(false)]
		public int UndoStackCount
		{
			get
			{
				return m_Undo.Count;
			}
		}

		#endregion
	}
}
