using System;
using System.Runtime.CompilerServices;
using System.Windows.Forms;
using GalraNo.Shared.MemClean;
using Xunit;

namespace GalraNo.StandaloneLibraries.Tests
{
    public class MemCleanTests
    {
        class ChildForm : Form
        {
            public bool CleanOnDispose;

            public void OnOwnerResize(object sender, EventArgs e)
            {
            }

            protected override void Dispose(bool disposing)
            {
                if (CleanOnDispose)
                    Forms.Clean(this, disposing);
                base.Dispose(disposing);
            }
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        static WeakReference OpenAndCloseChild(Form owner, bool clean)
        {
            var child = new ChildForm { CleanOnDispose = clean };
            child.Owner = owner;
            owner.Resize += child.OnOwnerResize;
            child.Dispose();
            return new WeakReference(child);
        }

        static bool IsAliveAfterCollect(WeakReference weak)
        {
            for (int i = 0; i < 3; i++)
            {
                GC.Collect();
                GC.WaitForPendingFinalizers();
            }
            return weak.IsAlive;
        }

        [Fact]
        public void ClosedFormHookedToItsOwnerIsCollectedOnlyWhenCleaned()
        {
            using (var owner = new Form())
            {
                WeakReference kept = OpenAndCloseChild(owner, false);
                WeakReference cleaned = OpenAndCloseChild(owner, true);

                Assert.True(IsAliveAfterCollect(kept));
                Assert.False(IsAliveAfterCollect(cleaned));
                GC.KeepAlive(owner);
            }
        }

        [Fact]
        public void CleanWithoutTargetIsRefusedWhenDisposing()
        {
            Assert.Throws<InvalidOperationException>(() => Forms.Clean(null, true));
            Forms.Clean(null, false);
        }

        static class Registry
        {
            public static EventHandler Changed;
        }

        class Listener
        {
            public void OnChanged(object sender, EventArgs e)
            {
            }
        }

        [Fact]
        public void StaticsCleanRemovesOnlyTheTargetsHandlers()
        {
            var gone = new Listener();
            var stays = new Listener();
            Registry.Changed = gone.OnChanged;
            Registry.Changed += stays.OnChanged;

            Statics.Clean(typeof(Registry), gone);

            Assert.Single(Registry.Changed.GetInvocationList());
            Assert.Same(stays, Registry.Changed.Target);
        }
    }
}
