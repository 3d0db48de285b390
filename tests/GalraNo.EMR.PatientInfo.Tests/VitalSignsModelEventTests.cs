using System.ComponentModel;
using GalraNo.EMR.PatientInfoControl;
using Xunit;

namespace GalraNo.EMR.PatientInfo.Tests
{
    /// <summary>The vital signs model's change notification: a handler that is removed is no longer called.</summary>
    public class VitalSignsModelEventTests
    {
        private int m_Calls;

        private void OnChanged(object sender, PropertyChangedEventArgs e)
        {
            m_Calls++;
        }

        [Fact]
        public void ARemovedHandlerIsNotCalledAgain()
        {
            var model = new VitalSignsModel();
            model.PropertyChanged += OnChanged;
            model.Height = "170 cm.";
            model.PropertyChanged -= OnChanged;
            model.Height = "171 cm.";

            Assert.Equal(1, m_Calls);
        }
    }
}
