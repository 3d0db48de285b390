/*
 * Holds report formatting options as plain flags and strings, and turns them into one flat string
 * of <%{KEY}=VALUE%> directives through ToReportTemplateString, with each boolean written as 1 or
 * 0. The properties only get and set fields and check nothing, so all defaults and nesting rules
 * live in that one method. Session.CreateReport calls it and hands the result to the engine
 * together with its handle. The class is marked Serializable so instances can go through runtime
 * serialization along with the Session objects that use them.
 */
using System;

namespace Dalsatec.QuestionWeb
{
	/// <summary>
	/// Summary description for ReportTemplate.
	/// </summary>
    [Serializable]
	public class ReportTemplate
	{
		#region Private Fields

		/// <summary>
		/// An empty value means no output type was chosen, and ToReportTemplateString then writes
		/// txt instead. A null assigned through OutputFileType makes the Length check there throw
		/// NullReferenceException.
		/// </summary>
		private string m_outputFileType = "";

		/// <summary>
		/// This is the only flag that starts as true, so a new template asks for symptom modifiers
		/// unless the caller clears it.
		/// </summary>
		private bool m_useHPIElements = true;
		private bool m_includeHPINegatives = false;
		private bool m_includeROSNegatives = false;
		private bool m_includeHistoryNegatives = false;
		private bool m_includeRiskFactorNegatives = false;
		private bool m_includeScalePositives = false;
		private bool m_includeScaleNegatives = false;
		private bool m_doubleSpaceHeadings = false;
		private bool m_uppercaseHeadings = false;

        private bool m_includePatientSignature = false;
        private bool m_includeCarePlans = false;
        /// <summary>
        /// Copied into the terminology directive as it is, without escaping or validation.
        /// </summary>
        private String m_terminology = "PTDOCTOR";

        /// <summary>
        /// Copied as it is into the QWEB_PARAM_SCALE_CHART directive; "default" is simply the
        /// starting text.
        /// </summary>
        private string m_scaleOutputType = "default";
        private bool m_includeHealthRiskAssessment = false;
        /// <summary>
        /// This flag and the two after it act only while m_includeHealthRiskAssessment is true; the
        /// two after it also need this one to be true.
        /// </summary>
        private bool m_includeHRARiskFactors = false;
        private bool m_includeHRANegativeRiskFactors = false;
        private bool m_includeHRANotAskedRiskFactors = false;
        /// <summary>
        /// The three risk level flags start as true, but they are written only when the health risk
        /// assessment flag is set.
        /// </summary>
        private bool m_includeHRARiskLevelHigh = true;
        private bool m_includeHRARiskLevelAverage = true;
		private bool m_includeHRARiskLevelLow = true;
		private bool m_includeQuestionsAsked = false;
		#endregion Private Fields

		#region Public Constructors

		/// <summary>
		/// Initializes a new instance of the <see cref="ReportTemplate" /> class.
		/// </summary>
		public ReportTemplate()
		{
		}

		#endregion Public Constructors

		#region Public Properties

		public bool DoubleSpaceHeadings
		{
			get { return m_doubleSpaceHeadings; }
			set { m_doubleSpaceHeadings = value; }
		}

		public bool IncludeCarePlans
		{
			get { return m_includeCarePlans; }
			set { m_includeCarePlans = value; }
		}

		public bool IncludeHealthRiskAssessment
		{
			get { return m_includeHealthRiskAssessment; }
			set { m_includeHealthRiskAssessment = value; }
		}

		public bool IncludeHistoryNegatives
		{
			get { return m_includeHistoryNegatives; }
			set { m_includeHistoryNegatives = value; }
		}

		public bool IncludeHPINegatives
		{
			get { return m_includeHPINegatives; }
			set { m_includeHPINegatives = value; }
		}

		public bool IncludeHRANegativeRiskFactors
		{
			get { return m_includeHRANegativeRiskFactors; }
			set { m_includeHRANegativeRiskFactors = value; }
		}

		public bool IncludeHRANotAskedRiskFactors
		{
			get { return m_includeHRANotAskedRiskFactors; }
			set { m_includeHRANotAskedRiskFactors = value; }
		}

		public bool IncludeHRARiskFactors
		{
			get { return m_includeHRARiskFactors; }
			set { m_includeHRARiskFactors = value; }
		}

		public bool IncludeHRARiskLevelAverage
		{
			get { return m_includeHRARiskLevelAverage; }
			set { m_includeHRARiskLevelAverage = value; }
		}

		public bool IncludeHRARiskLevelHigh
		{
			get { return m_includeHRARiskLevelHigh; }
			set { m_includeHRARiskLevelHigh = value; }
		}

		public bool IncludeHRARiskLevelLow
		{
			get { return m_includeHRARiskLevelLow; }
			set { m_includeHRARiskLevelLow = value; }
		}

		public bool IncludePatientSignature
		{
			get { return m_includePatientSignature; }
			set { m_includePatientSignature = value; }
		}

		public bool IncludeQuestionsAsked
		{
			get { return m_includeQuestionsAsked; }
			set { m_includeQuestionsAsked = value; }
		}

		public bool IncludeRiskFactorNegatives
		{
			get { return m_includeRiskFactorNegatives; }
			set { m_includeRiskFactorNegatives = value; }
		}

		public bool IncludeROSNegatives
		{
			get { return m_includeROSNegatives; }
			set { m_includeROSNegatives = value; }
		}

		public bool IncludeScaleNegatives
		{
			get { return m_includeScaleNegatives; }
			set { m_includeScaleNegatives = value; }
		}

		public bool IncludeScalePositives
		{
			get { return m_includeScalePositives; }
			set { m_includeScalePositives = value; }
		}

        public string OutputFileType
        {
            get { return m_outputFileType; }
            set { m_outputFileType = value; }
        }

        public string ScaleOutputType
        {
            get { return m_scaleOutputType; }
            set { m_scaleOutputType = value; }
        }

		public string Terminology
		{
			get{ return m_terminology; }
			set{ m_terminology = value; }
		}

		public bool UppercaseHeadings
		{
			get { return m_uppercaseHeadings; }
			set { m_uppercaseHeadings = value; }
		}

		/// <summary>
		/// It is written under the QWEB_PARAM_INCLUDE_HPI_SYMPTOM_MODIFIERS key, not under a key
		/// named after HPI elements.
		/// </summary>
		public bool UseHPIElements
		{
			get { return m_useHPIElements; }
			set { m_useHPIElements = value; }
		}

		#endregion Public Properties

        #region Internal Methods
        
        /// <summary>
        /// Builds the string by plain concatenation in a fixed order, and the HRA block changes in
        /// length with the flags. With a new instance the result is the constant screening
        /// directive, terminology PTDOCTOR, output type txt, symptom modifiers 1, every other flat
        /// flag 0, scale chart default, health risk assessment 0 and questions asked 0, which makes
        /// fourteen directives.
        /// </summary>
        internal string ToReportTemplateString()
		{
			string template = "";

			// this is the default for now
			template += "<%{QWEB_DATA_SCREENING_ALL}=DEFAULT%>";

			template += "<%{QWEB_PARAM_TERMINOLOGY}=" + m_terminology + "%>";

            // Only an empty string counts as unset; whitespace is passed through as the file type.
            if (m_outputFileType.Length == 0)
            {
                template += "<%{QWEB_PARAM_OUTPUT_FILE_TYPE}=txt%>";
            }
            else
            {
                template += "<%{QWEB_PARAM_OUTPUT_FILE_TYPE}=" + m_outputFileType + "%>";
            }

			// Check for HPI section flags
			if (m_useHPIElements)
			{
				template += "<%{QWEB_PARAM_INCLUDE_HPI_SYMPTOM_MODIFIERS}=1%>";
			}
			else
			{
				template += "<%{QWEB_PARAM_INCLUDE_HPI_SYMPTOM_MODIFIERS}=0%>";
			}
			if(m_includeHPINegatives)
			{
				template += "<%{QWEB_PARAM_INCLUDE_HPI_NEGATIVES}=1%>";
			}
			else
			{
				template += "<%{QWEB_PARAM_INCLUDE_HPI_NEGATIVES}=0%>";
			}

			// Check ROS flags
			if(m_includeROSNegatives)
			{
				template += "<%{QWEB_PARAM_INCLUDE_ROS_NEGATIVES}=1%>";
			}
			else
			{
				template += "<%{QWEB_PARAM_INCLUDE_ROS_NEGATIVES}=0%>";
			} 

			// Check history flags
			if(m_includeHistoryNegatives)
			{
				template += "<%{QWEB_PARAM_INCLUDE_HISTORY_NEGATIVES}=1%>";
			}
			else
			{
				template += "<%{QWEB_PARAM_INCLUDE_HISTORY_NEGATIVES}=0%>";
			} 

			// Check risk factor flags
			if(m_includeRiskFactorNegatives)
			{
				template += "<%{QWEB_PARAM_INCLUDE_RISK_FACTORS_NEGATIVES}=1%>";
			}
			else
			{
				template += "<%{QWEB_PARAM_INCLUDE_RISK_FACTORS_NEGATIVES}=0%>";
			}

			// Check scale flags
			if(m_includeScaleNegatives)
			{
				template += "<%{QWEB_PARAM_INCLUDE_SCALE_NEGATIVES}=1%>";
			}
			else
			{
				template += "<%{QWEB_PARAM_INCLUDE_SCALE_NEGATIVES}=0%>";
			}
			if(m_includeScalePositives)
			{
				template += "<%{QWEB_PARAM_INCLUDE_SCALE_POSITIVES}=1%>";
			}
			else
			{
				template += "<%{QWEB_PARAM_INCLUDE_SCALE_POSITIVES}=0%>";
			}

			// double space headings flag
			if(m_doubleSpaceHeadings)
			{
				template += "<%{QWEB_PARAM_DOUBLE_SPACE_HEADINGS}=1%>";
			}
			else
			{
				template += "<%{QWEB_PARAM_DOUBLE_SPACE_HEADINGS}=0%>";
			}

			// uppercase headings flag
			if(m_uppercaseHeadings)
			{
				template += "<%{QWEB_PARAM_UPPERCASE_HEADINGS}=1%>";
			}
			else
			{
				template += "<%{QWEB_PARAM_UPPERCASE_HEADINGS}=0%>";
			}

            // signature lines
            if ( m_includePatientSignature )
            {
                template += "<%{QWEB_PARAM_INCLUDE_PATIENT_SIGNATURE}=1%>";
            }
            else
            {
                template += "<%{QWEB_PARAM_INCLUDE_PATIENT_SIGNATURE}=0%>";
            }

            // care plan output flags
            if (m_includeCarePlans)
            {
                template += "<%{QWEB_PARAM_INCLUDE_CARE_PLAN}=1%>";
            }
            else
            {
                template += "<%{QWEB_PARAM_INCLUDE_CARE_PLAN}=0%>";
            }

            // Check scale chart flags
            template += "<%{QWEB_PARAM_SCALE_CHART}=" + m_scaleOutputType + "%>";

            // health risk assessment
            if (m_includeHealthRiskAssessment)
            {
                template += "<%{QWEB_PARAM_INCLUDE_HEALTH_RISK_ASSESSMENT}=1%>";

				// The negative and not-asked keys appear only inside this branch. When risk
				// factors are off, only HRA_RISK_FACTORS=0 is written and both of those keys are
				// left out, not set to 0.
				if ( m_includeHRARiskFactors )
				{
					template += "<%{QWEB_PARAM_INCLUDE_HRA_RISK_FACTORS}=1%>";

					if ( m_includeHRANegativeRiskFactors )
					{
						template += "<%{QWEB_PARAM_INCLUDE_HRA_NEGATIVE_RISK_FACTORS}=1%>";
					}
					else
					{
						template += "<%{QWEB_PARAM_INCLUDE_HRA_NEGATIVE_RISK_FACTORS}=0%>";
					}

					if ( m_includeHRANotAskedRiskFactors )
					{
						template += "<%{QWEB_PARAM_INCLUDE_HRA_NOT_ASKED_RISK_FACTORS}=1%>";
					}
					else
					{
						template += "<%{QWEB_PARAM_INCLUDE_HRA_NOT_ASKED_RISK_FACTORS}=0%>";
					}
				}
				else
				{
					template += "<%{QWEB_PARAM_INCLUDE_HRA_RISK_FACTORS}=0%>";
				}

				// The three risk level keys are written whenever the assessment is on, whatever
				// the risk factors flag says. So with assessment on and everything else at its
				// defaults, the block is HEALTH_RISK_ASSESSMENT=1, HRA_RISK_FACTORS=0 and three
				// level keys of 1.
				if ( m_includeHRARiskLevelLow )
				{
					template += "<%{QWEB_PARAM_INCLUDE_HRA_RISK_LEVEL_LOW}=1%>";
				}
				else
				{
					template += "<%{QWEB_PARAM_INCLUDE_HRA_RISK_LEVEL_LOW}=0%>";
				}

				if ( m_includeHRARiskLevelAverage )
				{
					template += "<%{QWEB_PARAM_INCLUDE_HRA_RISK_LEVEL_AVERAGE}=1%>";
				}
				else
				{
					template += "<%{QWEB_PARAM_INCLUDE_HRA_RISK_LEVEL_AVERAGE}=0%>";
				}

				if ( m_includeHRARiskLevelHigh )
				{
					template += "<%{QWEB_PARAM_INCLUDE_HRA_RISK_LEVEL_HIGH}=1%>";
				}
				else
				{
					template += "<%{QWEB_PARAM_INCLUDE_HRA_RISK_LEVEL_HIGH}=0%>";
				}
            }
            else
            {
                // When the assessment is off, this is the only HRA key written; none of the HRA_
                // sub-keys appear, even if their flags are set.
                template += "<%{QWEB_PARAM_INCLUDE_HEALTH_RISK_ASSESSMENT}=0%>";
            }

			// questions asked section
			if ( m_includeQuestionsAsked )
			{
				// The questions-asked directive always comes last, after the HRA block, whatever
				// branch that block took.
				template += "<%{QWEB_PARAM_INCLUDE_QUESTIONS_ASKED}=1%>";
			}
			else
			{
				template += "<%{QWEB_PARAM_INCLUDE_QUESTIONS_ASKED}=0%>";
			}

			return template;
		}
        #endregion
	}
}
