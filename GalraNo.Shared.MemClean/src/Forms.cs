using System;
using System.ComponentModel;
using System.Windows.Forms;
using System.Reflection;

namespace GalraNo.Shared.MemClean {
    /// <summary>
    /// Force dereferencing of a Form object
    /// </summary>
    public static class Forms {
        #region Methods
        /// <summary>
        /// Checks and dispose component if parent valid.
        /// </summary>
        /// <param name="parent">Parent instance to Dispose.</param>
        /// <param name="target">The target object that should no longer be referenced.</param>
        private static void Dispose(Component parent, Form target) {
            Dispose(parent, target, false);
        }

        /// <summary>
        /// Checks and dispose component if parent valid.
        /// </summary>
        /// <param name="parent">Parent instance to Dispose.</param>
        /// <param name="target">The target object that should no longer be referenced.</param>
        /// <param name="disposing">True to Dispose of parent instance.</param>
        private static void Dispose(Component parent, Form target, bool disposing) {
            if (parent != null) {
                // Fields are cleaned first, then the component's own Events list.
                Components.Clean(parent, Members.Find(parent.GetType(), MemberTypes.Field, false), target);
                Components.Clean(parent, target);

                if (disposing && parent != null) {
                    parent.Dispose();
                    // This only clears the local copy; the caller's reference is unchanged.
                    parent = null;
                }
            }
        }

        /// <summary>
        /// Checks all controls and das Form references.
        /// </summary>
        /// <param name="controls">ControlCollection to check Controls for.</param>
        /// <param name="disposing">True to Dispose of component.</param>
        private static void DrillDown(Control.ControlCollection controls, bool disposing) {
            DrillDown(controls, null, disposing);
        }

        /// <summary>
        /// Checks all controls and das Form references.
        /// </summary>
        /// <param name="controls">ControlCollection to check Controls for.</param>
        /// <param name="target">The target to clean.</param>
        private static void DrillDown(Control.ControlCollection controls, Form target) {
            DrillDown(controls, target, false);
        }

        /// <summary>
        /// Checks all controls and das Form references.
        /// </summary>
        /// <param name="controls">ControlCollection to check Controls for.</param>
        /// <param name="target">The target to clean.</param>
        /// <param name="disposing">True to Dispose of component.</param>
        private static void DrillDown(Control.ControlCollection controls, Form target, bool disposing) {
            foreach (Control control in controls) {
                // The split container's typed control collection is compared by type name because
                // that nested type cannot be referenced directly; its children are not descended
                // into.
                if (control.GetType().ToString() != "System.Windows.Forms.SplitContainer.SplitContainerTypedControlCollection") {
                    // Only recursion takes place here; neither target nor disposing triggers any
                    // cleaning in this walk.
                    DrillDown(control.Controls, target, disposing);
                }
            }
        }

        /// <summary>
        /// Dereferences sections of the Form tree in the Up direction.
        /// </summary>
        /// <param name="parent">MDIForm root to check children of.</param>
        /// <param name="target">The target component to clean.</param>
        private static void DrillUp(Form parent, Form target) {
            if (parent != null) {
                // Controls of the target form itself are not walked here, only those of its
                // ancestors.
                if (!parent.Equals(target)) {
                    DrillDown(parent.Controls, target);
                }
                Dispose(parent, target);

                // Climbs from the form to its MDI parent, owner or parent form, cleaning
                // references to the target at each level. The walk ends when none is set.
                if (parent.MdiParent != null) {
                    // MDI Container
                    DrillUp(parent.MdiParent, target);
                } else if (parent.Owner != null) {
                    // MDI Children
                    DrillUp(parent.Owner, target);
                } else {
                    // MDI Form
                    DrillUp(parent.ParentForm, target);
                }
            }
        }

        /// <summary>
        /// Cleans all references to the Form object.
        /// </summary>
        /// <param name="target">The Form to clean.</param>
        /// <param name="disposing">True to Dispose on the form.</param>
        public static void Clean(Form target, bool disposing) {
            // Nothing happens when disposing is false, and a null target is not checked in that
            // case.
            if (disposing) {
                if (target == null) {
                    throw new InvalidOperationException("A valid target must be specified.");
                }
                DrillDown(target.Controls, disposing);

                // Forms with no parent, owner or MDI parent have nothing above them to hold a
                // reference.
                if (target.ParentForm != null || target.Owner != null || target.MdiParent != null) {
                    DrillUp(target, target);
                }
            }
        }
        #endregion
    }
}
