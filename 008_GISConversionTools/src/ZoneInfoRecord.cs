/*
 * Holds one zone's projection description: a validity flag, a projection kind, short and long
 * names, and numeric zone parameters. The properties read and write the fields directly, while the
 * full constructor copies the incoming parameters into its own six-element array.
 */
namespace GISConversionTools
{
    public class ZoneInfoRecord
    {
        //---------------------------------------------------
        //member variables
        //---------------------------------------------------
        //indicates whether this entry contains valid data
        private bool m_blnIsValid;
        //indicates specific projection
        private Projection.Kinds m_enumKind;
        //short projection identifier
        private string m_strShortName;
        //long text description for the zone
        private string m_strLongName;
        //contains lambert/transverse mercator zone data
        private double[] m_aZoneData;


        //---------------------------------------------------
        //properties
        //---------------------------------------------------
        public bool IsValid
        {
            get { return m_blnIsValid; }
            set { m_blnIsValid = value; }
        }

        public Projection.Kinds Kind
        {
            get { return m_enumKind; }
            set { m_enumKind = value; }
        }

        public string ShortName
        {
            get { return m_strShortName; }
            set { m_strShortName = value; }
        }

        public string LongName
        {
            get { return m_strLongName; }
            set { m_strLongName = value; }
        }

        public double[] ZoneData
        {
            get { return m_aZoneData; }
            // The setter stores the caller's array reference itself, so after a set the length is
            // whatever the caller supplied rather than six.
            set { m_aZoneData = value; }
        }


        //---------------------------------------------------
        //constructors
        //---------------------------------------------------
        public ZoneInfoRecord()
        {
            // A default record starts invalid, with Lambert conic as kind, empty names and six
            // zeroed parameters.
            m_blnIsValid = false;
            m_enumKind = Projection.Kinds.Lambert_Conic;
            m_strShortName = "";
            m_strLongName = "";
            m_aZoneData = new double[6];
        }

        public ZoneInfoRecord(bool isValid, Projection.Kinds kind, string shortName, string longName, double[] zoneData)
        {
            m_blnIsValid = isValid;
            m_enumKind = kind;
            // Names are stored as passed, so a null here stays null instead of becoming an empty
            // string.
            m_strShortName = shortName;
            m_strLongName = longName;
            m_aZoneData = new double[6];
            //copy over the array
            if (zoneData != null)
            {
                // Bounded by both lengths: four input values fill slots 0 to 3 and leave slots 4
                // and 5 at zero, while eight input values copy only the first six.
                for (int index = 0; index < m_aZoneData.Length && index < zoneData.Length; index++)
                {
                    m_aZoneData[index] = zoneData[index];
                }
            }
        }
    }
}
