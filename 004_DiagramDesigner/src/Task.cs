/*
 * Holds a task's id, editable name and recurrence pattern, and derives from the pattern whether it
 * has added or excluded dates. It also builds a new PatternParser on each read to report whether
 * the pattern is custom and what its schedule text is.
 */
using System;
using Aspose.Email.Calendar.Recurrences;

/*
*  The Task.cs class is used to represent a task in the task maintenance
*  dialog. It has an identity editable attributes, id, name, pattern, and
*  schedule description.
*/

namespace DiagramDesigner
{
    [System.CLSCompliant(false)]
    public class Task
    {
        /// <summary>
        /// Id has no setter, so this value is fixed once a constructor runs.
        /// </summary>
        private string mId ;
        private string mName ;

        private CalendarRecurrence mPattern ;

        public Task( string id, string name, CalendarRecurrence pattern ) 
        {
            mId = id ;
            mName = name ;

            mPattern = pattern ;
        }

        /// <summary>
        /// The string is handed to CalendarRecurrence's constructor to build the pattern.
        /// </summary>
        public Task( string id, string name, string pattern )
            : this( id, name, new CalendarRecurrence( pattern ) ) { }

        /// <summary>
        /// A new Guid string becomes the id, so callers need not supply one.
        /// </summary>
        public Task( string name, CalendarRecurrence pattern )
            : this( Guid.NewGuid().ToString(), name, pattern ) { }

        /// <summary>
        /// Chains to the two-argument constructor, so the task gets a Guid id and a null pattern
        /// before its name is replaced.
        /// </summary>
        public Task()
            : this( null, null ) {
            mName = "New Task" ; 
        }

        public string Id {
            get { return mId; }
        }

        public string Name {
            get { return mName ; }
            set { mName = value ; }
        }

        public CalendarRecurrence Pattern {
            get { return mPattern ; }
            set { mPattern = value ; }
        }

        public bool HasOccurrenceExceptions {
            // A null pattern yields false here.
            get { return mPattern != null && ( mPattern.RDates.Count > 0 || mPattern.ExDates.Count > 0 ) ; }
        }

        public bool IsCustom {
            get { 
                PatternParser p = new PatternParser() ;
                // True exactly when Parse reports failure for the pattern.
                return !p.Parse( mPattern ) ; 
            }
        }

        public string Schedule {
            get {
                PatternParser p = new PatternParser() ;
                // Parse's result is ignored, and Schedule is read whatever the outcome.
                p.Parse( mPattern ) ;
                return p.Schedule ;
            }
        }
    }
}
