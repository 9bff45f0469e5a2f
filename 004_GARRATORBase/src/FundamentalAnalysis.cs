/*
 * A plain data holder with public fields and no methods, so any code reads and sets them directly.
 * Only eStatus has an initializer, NONE; the other fields start at type defaults: null strings,
 * zero numbers and false flags.
 */
using Microsoft.VisualBasic.CompilerServices;

namespace GARRATOR.Base
{
    public class FundamentalAnalysis
    {
        /// <summary>
        /// NONE is the first member and so has value 0, which means a default-valued eStatus reads
        /// as NONE.
        /// </summary>
        public enum eFundamentalStatus
        {
            NONE,
            ACTIVE,
            NOT_ACTIVE
        }

        public bool bIsConverted;
        public string sConvertedDate;
        public string sFirstPublishDate;
        public string sGeographicAreaId;
        public string sId;
        public bool bIsInflationAffected;
        public string sIndicatorId;
        public bool bIsLifecycleRevision;
        public int iNumFrontalZero;
        public string sOrganizationId;
        public string sPeriodId;
        public string sPublishDate;
        public string sNateTime;
        public string sRemark;
        public int iRevision;
        public string sScaleId;
        public bool bShow;
        public string sStatusId;
        public string sSubjectId;
        public string sUnitId;
        public double dValue;
        public string sPeriodValue;
        public string sQuarterValue;
        public int iPeriodOrder;

        public string sGeographicAreaName;
        public string sOrganizationName;
        public string sScaleName;
        public string sUnitName;

        public eFundamentalStatus eStatus = eFundamentalStatus.NONE;
    }
}
