using System;
using System.Data;
using System.Data.SqlTypes;

namespace VelleRa.DAL.Reference
{
    /// <summary>
    /// Manages MELVADEX reference data.
    /// </summary>
    internal static class AnthroReferenceData
    {
        //These constant values represent the names of the data tables including reference values per anthropometric indicators.
        private const string _REFTABLE_WEIGHT4LENGTH = "AnthroRef_Weight4Length";
        private const string _REFTABLE_WEIGHT4HEIGHT = "AnthroRef_Weight4Height";
        private const string _REFTABLE_WEIGHT4AGE = "AnthroRef_Weight4Age";
        private const string _REFTABLE_LENGTH4AGE = "AnthroRef_Length4Age";
        private const string _REFTABLE_BMI4AGE = "AnthroRef_BMI4Age";
        private const string _REFTABLE_HC4AGE = "AnthroRef_HC4Age";
        private const string _REFTABLE_MUAC4AGE = "AnthroRef_MUAC4Age";
        private const string _REFTABLE_TSF4AGE = "AnthroRef_TSF4Age";
        private const string _REFTABLE_SSF4AGE = "AnthroRef_SSF4Age";


        #region MELVADEX calculations

        /// <summary>
        /// Gets the reference values (L, M, S) for a given length or height dependent anthropometric indicator (wfl, whz) 
        /// from the database, indicated by the length/height indicator type, the sex and the length/height of the child.
        /// </summary>
        /// <param name="indicatorType">Type of the indicator to get reference values for.</param>
        /// <param name="sex">Flag indicating the child's sex (true = male).</param>
        /// <param name="lengthOrHeight">The child's length or height in cm.</param>
        /// <param name="interpolate">Flag determining whether the result value should be interpolated.</param>
        /// <returns>A DataTable object containing the requested reference values for the given the length or height (in cm of the given patient.</returns>
        public static DataTable Get4LengthOrHeightRefData(int indicatorType, bool sex, decimal lengthOrHeight, bool interpolate)
        {
            string tableName;
            string lengthOrHeightColumnName;
            switch (indicatorType)
            {
                case 0: //wfl
                    tableName = _REFTABLE_WEIGHT4LENGTH;
                    lengthOrHeightColumnName = "Length";
                    break;
                case -1: //whz
                    tableName = _REFTABLE_WEIGHT4HEIGHT;
                    lengthOrHeightColumnName = "Height";
                    break;
                default:
                    throw new ArgumentException("The given indicator type does not correspond to a length- or height-based indicator.");
            }        

            if (!interpolate)
            {
                //get most exact values (also valid for wh decimals!)
                XParam[] parameters =
                {
                    new XParamDecimal("@LengthOrHeight", lengthOrHeight),
                    new XParamBool("@Sex", sex)
                };

                string query = string.Format("select Sex, {0}, L, M, S from {1} where {0} = @LengthOrHeight AND Sex = @Sex",
                    lengthOrHeightColumnName, tableName);
                return DBHelper.ExecuteDataset(query, parameters).Tables[0];
            }
            else
            {
                //get values for the enclosing tenths
                decimal heightHigh = Round(lengthOrHeight, 1); //get tenth-measure

                decimal heightLow;
                if (heightHigh > lengthOrHeight)
                    heightLow = heightHigh - (decimal)0.1;
                else
                {
                    heightLow = heightHigh;
                    heightHigh = heightLow + (decimal)0.1;
                }

                decimal interpolationFactor = (lengthOrHeight - heightLow) / (heightHigh - heightLow);

                XParam[] parameters = 
                {
                    new XParamBool("@Sex", sex),
                    new XParamDecimal("@PLow", heightLow),
                    new XParamDecimal("@PHigh", heightHigh)
                };

                string query = string.Format("select {0}, L, M, S from {1} where Sex = @Sex AND ({0} = @PLow OR {0} = @PHigh)",
                    lengthOrHeightColumnName, tableName);
                DataTable refVals = DBHelper.ExecuteDataset(query, parameters).Tables[0];
                try
                {
                    DataRow interpolatedRow;
                    DataRow rowValsLow;
                    DataRow rowValsHigh;
                    if (Convert.ToDecimal(refVals.Rows[0][lengthOrHeightColumnName]) == heightLow)
                    {
                        rowValsLow = refVals.Rows[0];
                        rowValsHigh = refVals.Rows[1];
                    }
                    else
                    {
                        rowValsLow = refVals.Rows[1];
                        rowValsHigh = refVals.Rows[0];
                    }
                    //create new row to hold the results
                    interpolatedRow = refVals.NewRow();
                    for (int pos = 0; pos <= 3; pos++)
                    {
                        decimal lowVal = Convert.ToDecimal(rowValsLow[pos]);
                        decimal highVal = Convert.ToDecimal(rowValsHigh[pos]);
                        
                        //interpolate
                        interpolatedRow[pos] = GetInterpolatedValue(lowVal, highVal, interpolationFactor);
                    }

                    //set the newly created row as the first row of the reference data table
                    refVals.Rows.Clear();
                    refVals.Rows.Add(interpolatedRow);
                    refVals.AcceptChanges();

                    return refVals;
                }
                catch (IndexOutOfRangeException)
                {
                    return new DataTable();
                }
            } 
        }//end Get4LengthOrHeightRefData

        /// <summary>
        /// Returns the reference L, M and S values for the given age-based indicator.
        /// </summary>
        /// <param name="indicatorType">Type of the age indicator.</param>
        /// <param name="sex">Flag indiciating whether sex is male (true) or female (false).</param>
        /// <param name="ageInDays">The child's age in days.</param>
        /// <returns>A DataTable object containing the requested reference values for the given age of the child.</returns>
        public static DataTable Get4AgeIndicatorRefData(int indicatorType, bool sex, int ageInDays)
        {            
            string tableName;
            switch (indicatorType)
            {
                case 1: //wfa
                    tableName = _REFTABLE_WEIGHT4AGE;
                    break;
                case 2: //lhfa
                    tableName = _REFTABLE_LENGTH4AGE;
                    break;
                case 3: //bmifa
                    tableName = _REFTABLE_BMI4AGE;
                    break;
                case 4: //hcfa
                    tableName = _REFTABLE_HC4AGE;
                    break;
                case 5: //acfa
                    tableName = _REFTABLE_MUAC4AGE;
                    break;
                case 6: //tsfa
                    tableName = _REFTABLE_TSF4AGE;
                    break;
                case 7: //ssfa
                    tableName = _REFTABLE_SSF4AGE;
                    break;
                default:
                    throw new ArgumentException("The indicator is unknown.");
            }

            XParam[] parameters =
            {
                new XParamInt("@Age", ageInDays),
                new XParamBool("@Sex", sex)
            };
            string query = "select Sex, Age, L, M, S FROM " + tableName + " where Age = @Age AND Sex = @Sex";

            return DBHelper.ExecuteDataset(query, parameters).Tables[0];
        }

        #endregion

        #region Graph calculation

        /// <summary>
        /// Gets the indicator's reference data curves for the given sex.
        /// </summary>
        /// <param name="graphIndicator">The indicator whose curve to create.</param>
        /// <param name="sex">The sex to return the data for (true=male).</param>
        /// <param name="displayZScore">Indicates whether Z-scores (true) or percentiles (false) should be displayed.</param>
        /// <returns>The requested data in a DataTable object.</returns>
        /// <remarks>The columns of the result set conform with the field names of a datagrid used to display the related charts.</remarks>
        public static DataTable GetIndicatorRefDataCurves(bool sex, bool displayZScore, int graphIndicator)
        {
            string query;
            string xCoordCol = "Age";
            string tableName;
            switch (graphIndicator)
            {
                case -1: //wfh
                    tableName = _REFTABLE_WEIGHT4HEIGHT;
                    xCoordCol = "Height";
                    break;
                case 0: //wfl
                    tableName = _REFTABLE_WEIGHT4LENGTH;
                    xCoordCol = "Length";
                    break;
                case 1: //wfa
                    tableName = _REFTABLE_WEIGHT4AGE;
                    break;
                case 2: //lhfa
                    tableName = _REFTABLE_LENGTH4AGE;
                    break;
                case 3: //bmifa
                    tableName = _REFTABLE_BMI4AGE;
                    break;
                case 4: //hcfa
                    tableName = _REFTABLE_HC4AGE;
                    break;
                case 5: //acfa
                    tableName = _REFTABLE_MUAC4AGE;
                    break;
                case 6: //tsfa
                    tableName = _REFTABLE_TSF4AGE;
                    break;
                case 7: //ssfa
                    tableName = _REFTABLE_SSF4AGE;
                    break;
                default:
                    throw new ArgumentException("The indicator is unknown");
            }

            if (displayZScore)
            {
                query = string.Format("SELECT {0} as XCoord, {1} as Sd3Neg, {2} as Sd2Neg, {3} as SD1Neg, M, {4} as SD1, {5} as SD2, {6} as SD3 FROM {7} WHERE Sex = @sex",
                    xCoordCol,
                    "(M * POWER(1 + L * S * -3, 1 / L))", //sd3neg
                    "(M * POWER(1 + L * S * -2, 1 / L))", //sd2neg
                    "(M * POWER(1 + L * S * -1, 1 / L))", //sd1neg
                    "(M * POWER(1 + L * S * 1, 1 / L))", //sd1
                    "(M * POWER(1 + L * S * 2, 1 / L))", //sd2
                    "(M * POWER(1 + L * S * 3, 1 / L))", //sd3
                    tableName);
            }
            else
            {
                query = string.Format("SELECT {0} as XCoord, {1} as P03, {2} as P15, M, {3} as P85, {4} as P97 FROM {5} WHERE Sex = @sex",
                    xCoordCol,
                    "(M * POWER(1 + L * S * -1.88, 1 / L))", //sd3neg -> p03
                    "(M * POWER(1 + L * S * -1.036, 1 / L))", //sd2neg -> p15
                    "(M * POWER(1 + L * S * 1.036, 1 / L))", //sd1 -> p85
                    "(M * POWER(1 + L * S * 1.88, 1 / L))", //sd2 -> p97
                    tableName);
            }
                 
            XParam[] parameters = 
            {
                new XParamBool("@sex", sex)
            };
            return DBHelper.ExecuteDataset(query, parameters).Tables[0];
        }


        /// <summary>
        /// Gets the indicator's reference data table.
        /// </summary>
        /// <param name="graphIndicator">The indicator to return the data for.</param>
        /// <returns>The requested data in a DataTable object.</returns>
        /// <remarks>The columns of the result set conform with the field names of a datagrid used to display the related charts.</remarks>
        public static DataTable GetIndicatorRefDataTable(int graphIndicator)
        {
            string tableName;
            string xCoordCol = "Age";
            switch (graphIndicator)
            {
                case -1: //wfh
                    tableName = _REFTABLE_WEIGHT4HEIGHT;
                    xCoordCol = "Height";
                    break;
                case 0: //wfl
                    tableName = _REFTABLE_WEIGHT4LENGTH;
                    xCoordCol = "Length";
                    break;
                case 1: //wfa
                    tableName = _REFTABLE_WEIGHT4AGE;
                    break;
                case 2: //lhfa
                    tableName = _REFTABLE_LENGTH4AGE;
                    break;
                case 3: //bmifa
                    tableName = _REFTABLE_BMI4AGE;
                    break;
                case 4: //hcfa
                    tableName = _REFTABLE_HC4AGE;
                    break;
                case 5: //acfa
                    tableName = _REFTABLE_MUAC4AGE;
                    break;
                case 6: //tsfa
                    tableName = _REFTABLE_TSF4AGE;
                    break;
                case 7: //ssfa
                    tableName = _REFTABLE_SSF4AGE;
                    break;
                default:
                    throw new ArgumentException("The indicator is unknown");
            }

            string query = string.Format("select Sex, {0}, L, M, S from {1}", xCoordCol, tableName);
            return DBHelper.ExecuteDataset(query, null).Tables[0];
        }

        public static decimal GetInterpolatedValue(decimal lowValue, decimal highValue, decimal factor)
        {
           return (highValue - lowValue) * factor + lowValue;
        }

        #region private helper

        /// <summary>
        /// Rounds the given decimal up or down with the given precision (halves are rounded away from the lower value).
        /// </summary>
        /// <param name="value">The value to round.</param>
        /// <param name="precision">The precision to round to.</param>
        private static decimal Round(decimal value, int precision)
        {
            return Math.Sign(value)*
                (System.Math.Abs(decimal.Floor(value * (decimal)Math.Pow(10, precision) + (decimal).5)) 
                    / (decimal)System.Math.Pow(10, precision));
        }

        #endregion

        #endregion
    }
}
