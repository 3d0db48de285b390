/*
 * Exposes a range of presentation slides as a document whose pages are built during construction.
 * The shared context supplies the page size and the slide sources, and it is disposed when the
 * document is finalized. Clone takes a new context from DB and rebuilds the pages for the same
 * range.
 */
using System;
using System.Linq;
using System.Windows;
using DocumentFormat.OpenXml.Presentation;
using DocumentFormat.OpenXml.Packaging;
using Core=ImageGear.Core;


namespace ImageGear.Formats.Office
{
	public class ImGearPowerPointDocument : Core.ImGearDocument
	{
		private A.UVC m_Context;
		private int m_StartPage;
		private int m_PageCount;


		internal ImGearPowerPointDocument( A.UVC context, int startPage, int pageCount )
		{
			m_Context = context;
			m_StartPage = startPage;
			m_PageCount = pageCount;
			CreatePages();
		}


		~ImGearPowerPointDocument()
		{
			m_Context.Dispose();
		}


		public double PageWidth
		{
			get
			{
				return m_Context.T.Width;
			}
		}
		public double PageHeight
		{
			get
			{
				return m_Context.T.Height;
			}
		}


		public override Core.ImGearDocument Clone()
		{
			return new ImGearPowerPointDocument( m_Context.DB(), m_StartPage, m_PageCount );
		}


		// create array of ImGearPowerPointPage objects
		private void CreatePages()
		{
			A.JWD[] sources = m_Context.FB( m_StartPage, m_PageCount );
			if( sources == null )
				return;

			// Pages from an earlier build are detached from this document and their index is reset
			// before the array is replaced.
			if( PageArray != null )
			{
				foreach( ImGearPowerPointPage oldPage in PageArray )
				{
					if( oldPage != null )
						oldPage.FB();
				}
			}

			Core.ImGearDocumentPageArray pageArray = new Core.ImGearDocumentPageArray();
			pageArray.Owner = this;
			if( sources.Length != 0 )
			{
				// The start is clamped into range, and a negative count runs to the end: with 5
				// sources, start 3 and count 10 give pages 3 and 4.
				int first = m_StartPage < 0 ? 0 : ( m_StartPage < sources.Length ? m_StartPage : sources.Length - 1 );
				int last = m_PageCount < 0 ? sources.Length : (first + Math.Min( m_PageCount, sources.Length - first ));
				for( int ii = first; ii < last; ii++ )
				{
					ImGearPowerPointPage page = new ImGearPowerPointPage( new A.MKD( sources[ ii ] ), ii );
					pageArray.Add( page );
				}
			}
			PageArray = pageArray;
		}
	}
}
