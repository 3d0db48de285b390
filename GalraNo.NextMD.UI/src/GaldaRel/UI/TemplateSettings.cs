/*
 * Carries the image directory and the X and Y offsets that TemplateRenderEngine hands, with each
 * template, to GaldaRelTemplateUIControlArray. The class is serializable, so an instance can be
 * stored or sent whole.
 */
using System;

namespace GalraNo.GaldaRel.UI
{
    [Serializable]
    public class TemplateSettings
    {
        private string m_TemplateImagePath;
        private int    m_XPosOffSet;
        private int    m_YPosOffSet;
        
        /// <summary>
        /// Stores the values as given, with no check of the path or the offsets.
        /// </summary>
        public TemplateSettings( string imageDir, int xOffset, int yOffset )
        {
            m_TemplateImagePath = imageDir;
            m_XPosOffSet        = xOffset;
            m_YPosOffSet        = yOffset;
        }

        public string TemplateImagePath
        {
            get { return m_TemplateImagePath; }
            set { m_TemplateImagePath = value; }
        }

        public int XPosOffset
        {
            get { return m_XPosOffSet; }
            set { m_XPosOffSet = value; }
        }

        public int YPosOffset
        {
            get { return m_YPosOffSet; }
            set { m_YPosOffSet = value; }
        }
    }
}
