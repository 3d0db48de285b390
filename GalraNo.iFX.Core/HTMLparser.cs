namespace GalraNo.iFX.Core.HtmlParser
{
    /// <summary>The kind of a piece of an HTML page.</summary>
    public enum HTMLchunkType
    {
        Text = 0,
        OpenTag,
        CloseTag,
        Comment
    }

    /// <summary>One piece of an HTML page: a tag, a comment or the text between them, as written.</summary>
    public class HTMLchunk
    {
        public HTMLchunkType oType;

        /// <summary>The piece as it stands in the page.</summary>
        public string oHTML;

        /// <summary>The tag's name in lower case (tags only).</summary>
        public string sTag;
    }

    /// <summary>Reads an HTML page one chunk at a time.</summary>
    public class HTMLparser
    {
        private readonly string m_Html;
        private int m_Pos;

        public HTMLparser(string html)
        {
            m_Html = html ?? string.Empty;
        }

        /// <summary>The next chunk, or null at the end of the page.</summary>
        public HTMLchunk ParseNext()
        {
            if (m_Pos >= m_Html.Length)
                return null;

            HTMLchunk chunk = new HTMLchunk();
            if (m_Html[m_Pos] != '<')
            {
                int next = m_Html.IndexOf('<', m_Pos);
                if (next < 0)
                    next = m_Html.Length;
                chunk.oType = HTMLchunkType.Text;
                chunk.oHTML = m_Html.Substring(m_Pos, next - m_Pos);
                m_Pos = next;
                return chunk;
            }

            if (string.CompareOrdinal(m_Html, m_Pos, "<!--", 0, 4) == 0)
            {
                int end = m_Html.IndexOf("-->", m_Pos + 4, System.StringComparison.Ordinal);
                end = end < 0 ? m_Html.Length : end + 3;
                chunk.oType = HTMLchunkType.Comment;
                chunk.oHTML = m_Html.Substring(m_Pos, end - m_Pos);
                m_Pos = end;
                return chunk;
            }

            int close = m_Html.IndexOf('>', m_Pos);
            close = close < 0 ? m_Html.Length : close + 1;
            chunk.oHTML = m_Html.Substring(m_Pos, close - m_Pos);
            bool closing = chunk.oHTML.Length > 1 && chunk.oHTML[1] == '/';
            chunk.oType = closing ? HTMLchunkType.CloseTag : HTMLchunkType.OpenTag;
            string inner = chunk.oHTML.TrimStart('<', '/').TrimEnd('>', '/');
            int space = inner.IndexOfAny(new[] { ' ', '\t', '\r', '\n' });
            chunk.sTag = (space < 0 ? inner : inner.Substring(0, space)).ToLowerInvariant();
            m_Pos = close;
            return chunk;
        }
    }
}
