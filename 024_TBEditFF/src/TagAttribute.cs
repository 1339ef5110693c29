/*
 * Reads a tag body such as "attribute@block:color;'red'" into a context kind, an attribute name
 * and a value, and writes the tag text back from those fields. The constructor runs parse, which
 * works on the inherited mInsideStr with every space removed. setCTX and getCTX translate between
 * context words and CTX values. generate uses them to rebuild the text through getTag.
 */
namespace TBEditFF {
    class TagAttribute : Tag {
        public const string ATTRIBUTES = "attribute@";

        public const string BLOCKS = "block";
        public const string INBLOCKS = "inblock";
		public const string CONTEXTS = "context";
        public const string INCONTEXTS = "incontext";
        public const string SECTIONS = "section";
        
        protected string mAttribute = "";
		protected string mValue = "";
		protected CTX mCTX;

        public string Attribute {
            get { return mAttribute; }
            set { mAttribute = value; }
        }

        public string AttributeValue {
            get { return mValue; }
            set { mValue = value; }    
        }
        public CTX CtxSet {
            get { return mCTX; }
            set { mCTX = value; }
        }

        public TagAttribute( string pStr ) : base( pStr ) {
	        parse();    
        }

        /// <summary>
        /// Any word other than the five constants, including an empty one, becomes CTX.OTHER.
        /// </summary>
        protected void setCTX( string pStr ) {
            switch ( pStr ) {

                case BLOCKS: { mCTX = CTX.BLOCK; break; }
                case INBLOCKS: {mCTX = CTX.INBLOCK; break;}
                case CONTEXTS: { mCTX = CTX.CONTEXT; break; }
                case INCONTEXTS: {mCTX = CTX.INCONTEXT; break;}
                case SECTIONS: {mCTX = CTX.SECTION; break;}
                default: { mCTX = CTX.OTHER; break; }
            }
        }

        /// <summary>
        /// CTX.OTHER, and any value without a case, gives an empty string, so generate then writes
        /// "attribute@:name;'value'".
        /// </summary>
        protected string getCTX() {
            string o = "";
            switch (mCTX) {
                case CTX.BLOCK: { o = BLOCKS; break; }
                case CTX.INBLOCK: { o = INBLOCKS; break; }
                case CTX.CONTEXT: { o = CONTEXTS; break; }
                case CTX.INCONTEXT: { o = INCONTEXTS; break; }
                case CTX.SECTION: { o = SECTIONS; break; }
            }

            return o;
        }

        public override string generate() {
            return getTag( "attribute@" + getCTX() + ":" + mAttribute + ";'" + mValue + "'" );
        }
        protected void parse() {
            string str = mInsideStr;

            // Spaces are also removed inside the value, so 'red car' is read as 'redcar'.
            str = str.Replace( " ", "" );

            if ( str.StartsWith( ATTRIBUTES ) ) {
                // With no colon there is no context to read, so mIsSet keeps its earlier value.
                if ( str.IndexOf( ":" ) < 0 )
                    return;
                // For "attribute@block:color;'red'" this takes the text between '@' and ':', which
                // is "block".
                string ctxStr = str.Substring( str.IndexOf( "@" ) + 1,  str.IndexOf( ":" ) - ( str.IndexOf( "@" ) + 1) );
                setCTX( ctxStr );

                string valueStr = str.Substring( str.IndexOf( ":" ) + 1 );
                // This rejects input with no semicolon and input where the semicolon is first,
                // which would mean an empty name. Passing this check guarantees that values[1]
                // exists.
                if ( valueStr.IndexOf(";") < 1)
                    return;

                string[] values = valueStr.Split( new char[]{
					';'
				} );

                // Any text after a second semicolon is ignored.
                mAttribute = values[ 0 ];
                mValue = values[ 1 ];

                mValue = trimQuotes( mValue );

                mIsSet = true;
            }
        }
    }
}
