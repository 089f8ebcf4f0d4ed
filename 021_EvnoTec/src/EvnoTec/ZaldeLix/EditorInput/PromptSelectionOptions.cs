/*
 * Holds the settings for a selection prompt: the messages shown while adding and removing, a
 * keyword collection, flags that shape which objects may be picked, and at most one handler each
 * for keyword and unknown text input. Managed callers use the public constructor and properties.
 * The internal constructor builds an instance from native strings, taking the adding message and
 * keywords when their pointers are non-null and turning control codes found in the controls string
 * into flags. Keywords may be replaced wholesale by SetKeywords or read through Keywords, which
 * creates an empty collection on first access.
 */
using System;
using System.Runtime.InteropServices;

namespace EvnoTec.ZaldeLix.EditorInput
{
    public sealed class PromptSelectionOptions
    {
        private bool m_allowDuplicates;
        private bool m_allowSubSelections;
        private bool m_everythingInAperture;
        private bool m_forceSubSelections;
        /// <summary>
        /// Single-handler slot; the KeywordInput accessors keep it to one delegate at a time.
        /// </summary>
        private SelectionTextInputEventHandler m_keywordInputEvent;
        private KeywordCollection m_keywords;
        /// <summary>
        /// Null until set; the native constructor fills it only from a non-null prompt pointer, and
        /// MessageForRemoval has no native source.
        /// </summary>
        private String m_msgAdding;
        private String m_msgRemoval;
        private bool m_prepareOptionalDetails;
        private bool m_rejectObjectInNonCurrentSpace;
        private bool m_rejectObjectsOnLockedLayers;
        private bool m_rejectPaperspaceViewport;
        private bool m_singleOnly;
        private bool m_singlePickInSpace;
        private SelectionTextInputEventHandler m_unknownInputEvent;

        internal unsafe PromptSelectionOptions(
           char* pPrompt, 
           Int32 initGetFlags, 
           char* pKeywords, 
           char* pSSControls)
        {
            // Null pointers leave the message and keywords null; Keywords later substitutes an
            // empty collection.
            if (pPrompt != null)
            {
                m_msgAdding = new String(pPrompt);
            }
            if (pKeywords != null)
            {
                m_keywords = new KeywordCollection(pKeywords);
            }

            // Parse the SSControls string
            String ssControls = new String(pSSControls);
            // Each code is a substring test anywhere in the string, so order and repetition do not
            // matter; for example ":S:L" sets SingleOnly and RejectObjectsOnLockedLayers and
            // leaves every other flag false.
            if (ssControls.IndexOf(":D") >= 0)
                m_allowDuplicates = true;
            if (ssControls.IndexOf(":A") >= 0)
                m_singlePickInSpace = true;
            if (ssControls.IndexOf(":E") >= 0)
                m_everythingInAperture = true;
            if (ssControls.IndexOf(":N") >= 0)
                m_prepareOptionalDetails = true;
            if (ssControls.IndexOf(":S") >= 0)
                m_singleOnly = true;
            if (ssControls.IndexOf(":U") >= 0)
                m_allowSubSelections = true;
            if (ssControls.IndexOf(":V") >= 0)
                m_forceSubSelections = true;
            if (ssControls.IndexOf(":L") >= 0)
                m_rejectObjectsOnLockedLayers = true;
            if (ssControls.IndexOf(":C") >= 0)
                m_rejectObjectInNonCurrentSpace = true;
            if (ssControls.IndexOf(":P") >= 0)
                m_rejectPaperspaceViewport = true;
        }

        public PromptSelectionOptions() {}

        /// <summary>
        /// Returns null for null; otherwise appends ": " to what
        /// PromptOptions.TrimTrailingCharacters leaves of the message, so every non-null result
        /// ends in a colon and a space.
        /// </summary>
        internal static String NormalizeMessage(String message)
        {
            if (message == null)
                return null;
            return PromptOptions.TrimTrailingCharacters(message) + ": ";
        }

        /// <summary>
        /// Parses both keyword strings with PromptParser, which can also yield prompt text; any
        /// prompt text is rejected with ArgumentException before m_keywords is touched, so a failed
        /// call keeps the previous keywords.
        /// </summary>
        public void SetKeywords(String keywords, String globalKeywords)
        {
            PromptParser parser = new PromptParser();
            parser.Parse(keywords, globalKeywords);
            if (parser.Prompt.Length > 0)
                throw new ArgumentException("Cannot set a prompt in PromptSelectionOptions");
            m_keywords = parser.Keywords;
        }

        /// <summary>
        /// Custom accessors allow one subscriber: adding while a handler is attached throws
        /// InvalidOperationException, and after removing it a new handler may be added.
        /// </summary>
        public event SelectionTextInputEventHandler KeywordInput
        {
            add
            {
                if(m_keywordInputEvent != null)
                    throw new InvalidOperationException();
                m_keywordInputEvent += value;
            }
            remove
            {
                m_keywordInputEvent -= value;
            }
        }
        
        /// <summary>
        /// Same one-handler rule as KeywordInput, kept in a separate field, so each event can have
        /// its own handler at the same time.
        /// </summary>
        public event SelectionTextInputEventHandler UnknownInput
        {
            add
            {
                if(m_unknownInputEvent != null)
                    throw new InvalidOperationException();
                m_unknownInputEvent += value;
            }
            remove
            {
                m_unknownInputEvent -= value;
            }
        }
        
        /// <summary>
        /// U1 marshals the bool as one byte on both the getter return and the setter parameter, a
        /// pattern all the flag properties here share.
        /// </summary>
        public bool AllowDuplicates
        {
            [return: MarshalAs(UnmanagedType.U1)]
            get
            {
                return m_allowDuplicates;
            }
            [param: MarshalAs(UnmanagedType.U1)]
            set
            {
                m_allowDuplicates = value;
            }
        }
        
        public bool AllowSubSelections
        {
            [return: MarshalAs(UnmanagedType.U1)]
            get
            {
                return m_allowSubSelections;
            }
            [param: MarshalAs(UnmanagedType.U1)]
            set
            {
                m_allowSubSelections = value;
            }
        }
        
        public bool ForceSubSelections
        {
            [return: MarshalAs(UnmanagedType.U1)]
            get
            {
                return m_forceSubSelections;
            }
            [param: MarshalAs(UnmanagedType.U1)]
            set
            {
                m_forceSubSelections = value;
            }
        }
        
        public String MessageForAdding
        {
            get
            {
                return m_msgAdding;
            }
            set
            {
                m_msgAdding = value;
            }
        }
        
        public String MessageForRemoval
        {
            get
            {
                return m_msgRemoval;
            }
            set
            {
                m_msgRemoval = value;
            }
        }
        
        public bool PrepareOptionalDetails
        {
            [return: MarshalAs(UnmanagedType.U1)]
            get
            {
                return m_prepareOptionalDetails;
            }
            [param: MarshalAs(UnmanagedType.U1)]
            set
            {
                m_prepareOptionalDetails = value;
            }
        }
        
        /// <summary>
        /// Backed by m_rejectObjectInNonCurrentSpace, which the native constructor sets from the
        /// ":C" code.
        /// </summary>
        public bool RejectObjectsFromNonCurrentSpace
        {
            [return: MarshalAs(UnmanagedType.U1)]
            get
            {
                return m_rejectObjectInNonCurrentSpace;
            }
            [param: MarshalAs(UnmanagedType.U1)]
            set
            {
                m_rejectObjectInNonCurrentSpace = value;
            }
        }
        
        public bool RejectObjectsOnLockedLayers
        {
            [return: MarshalAs(UnmanagedType.U1)]
            get
            {
                return m_rejectObjectsOnLockedLayers;
            }
            [param: MarshalAs(UnmanagedType.U1)]
            set
            {
                m_rejectObjectsOnLockedLayers = value;
            }
        }
        
        public bool RejectPaperspaceViewport
        {
            [return: MarshalAs(UnmanagedType.U1)]
            get
            {
                return m_rejectPaperspaceViewport;
            }
            [param: MarshalAs(UnmanagedType.U1)]
            set
            {
                m_rejectPaperspaceViewport = value;
            }
        }
        
        /// <summary>
        /// Maps to m_everythingInAperture, set natively by ":E".
        /// </summary>
        public bool SelectEverythingInAperture
        {
            [return: MarshalAs(UnmanagedType.U1)]
            get
            {
                return m_everythingInAperture;
            }
            [param: MarshalAs(UnmanagedType.U1)]
            set
            {
                m_everythingInAperture = value;
            }
        }
        
        public bool SingleOnly
        {
            [return: MarshalAs(UnmanagedType.U1)]
            get
            {
                return m_singleOnly;
            }
            [param: MarshalAs(UnmanagedType.U1)]
            set
            {
                m_singleOnly = value;
            }
        }
        
        /// <summary>
        /// Maps to m_singlePickInSpace, set natively by ":A".
        /// </summary>
        public bool SinglePickInSpace
        {
            [return: MarshalAs(UnmanagedType.U1)]
            get
            {
                return m_singlePickInSpace;
            }
            [param: MarshalAs(UnmanagedType.U1)]
            set
            {
                m_singlePickInSpace = value;
            }
        }
        
        /// <summary>
        /// Lazily creates an empty collection, so this never returns null and later reads return
        /// the same instance until SetKeywords replaces it.
        /// </summary>
        public KeywordCollection Keywords 
        { 
            get
            {
                if(m_keywords == null)
                    m_keywords = new KeywordCollection();
                return m_keywords;
            }
        }
    }
}
