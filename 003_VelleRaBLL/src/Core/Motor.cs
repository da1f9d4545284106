using System;
using System.Diagnostics;

namespace VelleRa.BLL.Core
{
    /// <summary>A class containing all the logic about motor milestones for a visit</summary>
    public static class Motor
    {
        /// <summary>The maximum possible motor milestone age</summary>
        public const decimal MM_MAXMONTHS = 24;

        /// <summary>
        /// Coordinates of motor milestone lines for age, stored in the order given by the 
        /// <c>MotorMilestone</c> enumeration. Each line contains, in this order, 
        /// the average, 3rd and 97th percentiles for girls and then boys.
        /// </summary>
        public readonly static double[][] MM_COORDINATES = new double[][] {
            new double[] {3.7, 3.9, 3.8, 9.2, 8.9, 9.4,}, //Sitting
            new double[] {4.7, 5.0, 4.8, 11.4, 11.2, 11.7,}, //HandsAndKneesCrawling
            new double[] {5.0, 5.3, 5.2, 13.5, 13.1, 13.9,}, //Standing
            new double[] {5.8, 6.1, 6.0, 13.7, 13.4, 14.1,}, //Walking
            new double[] {6.8, 7.1, 6.9, 16.9, 16.4, 17.4,}, //RunningSkills
            new double[] {8.0, 8.4, 8.2, 17.6, 17.1, 18.0,}, //StairsUpWithHandRailOrWallSupport
        };

        /// <summary>
        /// Given a motor milestone and context, calculates the current state of
        /// the mm for the child.<br />
        /// A motor milestone assessment depends not only on its observation 
        /// status and child's age, but also on the previous parts of the visit. 
        /// This is thus computed by taking into account the previous milestones' observation 
        /// status from oldest to newest, and by computing the exact state of all milestones.
        /// </summary>
        /// <param name="mm">The milestone to compute.</param>
        /// <param name="ageInMonths">The child's age expressed in months.</param>
        /// <param name="assessed">Wether or not th mm has been assessed.</param>
        /// <param name="observed">
        /// The mm's observation status. Only valid if <c>assessed</c> is true.
        /// </param>
        /// <param name="formerNotAchievedAbove">
        /// True if an older mm has been not achieved in the visit, false if it has 
        /// been achieved or not been assessed yet.
        /// </param>
        /// <returns>The computed state of the current mm.</returns>
        public static MotorMilestoneState GetMMState(MotorMilestone mm, decimal ageInMonths, 
            bool assessed, bool observed, bool formerNotAchievedAbove)
        {
            // if mm has not been assessed
            if (!assessed)
            {
                // if the mm has to be considered a above
                if (formerNotAchievedAbove)
                {
                    return MotorMilestoneState.NotAssessedAndAbove;
                }
                // else if there's no indication about observation of others motor milestones
                else
                {
                    return MotorMilestoneState.NotAssessed;
                }
            }
            // else if the mm has been assessed
            else
            {
                // normal computation
                if (ageInMonths <= (decimal)MM_COORDINATES[(int)mm][5])
                {
                    return observed ? MotorMilestoneState.Achieved : MotorMilestoneState.NotAchievedBelowOrInside;
                }
                else
                {
                    if (!observed)
                    {
                        return MotorMilestoneState.NotAchievedAbove;
                    }
                    else
                    {
                        // An achievement after the window counts as AchievedAbove only when an
                        // earlier visit recorded this milestone as not achieved above the window.
                        return formerNotAchievedAbove ? MotorMilestoneState.AchievedAbove : MotorMilestoneState.Achieved;
                    }
                }
            }
        }

        /// <summary>
        /// Given a motor milestone and context, calculates the current state of
        /// the mm for the child.<br />
        /// A motor milestone assessment depends not only on its observation 
        /// status and child's age, but also on the previous parts of the visit. 
        /// This is thus computed by taking into account the previous milestones' observation 
        /// status from oldest to newest, and by computing the exact state of all milestones.
        /// </summary>
        /// <param name="mm">The milestone to compute.</param>
        /// <param name="ageInMonths">The child's age expressed in months.</param>
        /// <param name="mmValue">
        /// The mm's value. null means it hasn't been assessed, false and true are 
        /// for not achieved and achieved observed states.
        /// </param>
        /// <param name="formerNotAchievedAbove">
        /// True if an older mm has been not achieved in the visit, false if it has 
        /// been achieved or not been assessed yet.
        /// </param>
        /// <returns>The computed state of the current mm.</returns>
        public static MotorMilestoneState GetMMState(MotorMilestone mm, decimal ageInMonths, bool? mmValue,
            bool formerNotAchievedAbove)
        {
            // if mm has not been assessed
            if (mmValue == null)
            {
                // if the mm has to be considered a above
                if (formerNotAchievedAbove)
                {
                    return MotorMilestoneState.NotAssessedAndAbove;
                }
                // else if there's no indication about observation of others motor milestones
                else
                {
                    return MotorMilestoneState.NotAssessed;
                }
            }
            // else if the mm has been assessed
            else
            {
                // normal computation
                if (ageInMonths <= (decimal)MM_COORDINATES[(int)mm][5])
                {
                    return mmValue.Value ? MotorMilestoneState.Achieved : MotorMilestoneState.NotAchievedBelowOrInside;
                }
                else
                {
                    if (!mmValue.Value)
                    {
                        return MotorMilestoneState.NotAchievedAbove;
                    }
                    else
                    {
                        return formerNotAchievedAbove ? MotorMilestoneState.AchievedAbove : MotorMilestoneState.Achieved;
                    }
                }
            }
        }

        /// <summary>Computes the states for all 6 motor milestones for a given child.</summary>
        /// <param name="c">The child for whom to compute the states.</param>
        /// <param name="currentVisit">The context in which to compute the states.</param>
        /// <returns>The computed motor milestone states, using the <c>MotorMilestone</c> enumeration.</returns>
		public static MotorMilestoneState[] ComputeMMStates(Child c, VelleRa.BLL.Core.Visit currentVisit)
        {
            //Initialize a vector of mmstates with an initial length of 6 (SHOULD CONTAIN STATES ORDERED)
            MotorMilestoneState[] states = new MotorMilestoneState[6];
            if (c.DateOfBirth == null)
            {
                foreach(MotorMilestone mm in MotorMilestone.GetValues(typeof(MotorMilestone)))
                {
                    //Initialize with 0 --> Not Assessed
                    states[(int)mm] = MotorMilestoneState.NotAssessed;
                }
                return states;
            }

            //Initialize two additional arrays of 6 booleans
            bool[] mmFoundInVisits = new bool[6]; //Indicates that an assessment was already found
            bool[] hasOlder = new bool[6];//Indicates that an older milestone is not achieved

            //Every child's visit should be evaluated older to newest
            foreach (Visit v in c.Visits)
            {
                System.Diagnostics.Debug.Print("Evaluate old visit for mm with id " + v.Date 
                    + " and calculate age at assesment " + AnthroComputation.GetAgeInMonths(c.DateOfBirth.Value, v.Date));
                // Visits on the current date are excluded, so currentVisit's own values are read
                // only in the last step.
                if (v.Date >= currentVisit.Date)
                    break;
                //Start by oldest mm and continue to newest
                foreach (MotorMilestone mm in MotorMilestone.GetValues(typeof(MotorMilestone)))
                {
                    System.Diagnostics.Debug.Print("Checking state of " + mm.ToString() + "for " + v.Date);
                    if (!mmFoundInVisits[(int)mm])
                    {
                        System.Diagnostics.Debug.Print("Not found yet " + mm.ToString() + "for " + v.Date);
                        bool? mmValue = v.GetMMValue(mm);
                        if (mmValue != null)
                        {
                            System.Diagnostics.Debug.Print("Found " + mm.ToString() + "for " + v.Date + " mmvalue " + mmValue.Value);
                            // Once a milestone is achieved in an earlier visit, that state is kept
                            // and later visits cannot change it.
                            if (v.GetMMValue(mm).Value == true)
                            {
                                System.Diagnostics.Debug.Print("True " + mm.ToString() + " for " + v.Date);
                                states[(int)mm] = GetMMState(mm, AnthroComputation.GetAgeInMonths(
                                    c.DateOfBirth.Value, v.Date), true, true, hasOlder[(int)mm]);
                                mmFoundInVisits[(int)mm] = true;
                                System.Diagnostics.Debug.Print("Assigned state " + states[(int)mm].ToString() + "to " + mm.ToString());
                            }
                            else
                            {
                                System.Diagnostics.Debug.Print("False " + mm.ToString() + " for " + v.Date);
                                //old not achieved
                                MotorMilestoneState computedState = GetMMState(mm, AnthroComputation.GetAgeInMonths(c.DateOfBirth.Value, v.Date),
                                    true, false, false);
                                // This is overwritten on every not-achieved result, so only the
                                // most recent earlier non-achievement decides hasOlder.
                                hasOlder[(int)mm] = (computedState == MotorMilestoneState.NotAchievedAbove) ? true : false;
                            }
                        }
                    }
                }
            }

            //Last old values since last visit for child didn't have mm assessment for each milestone
            foreach (MotorMilestone mm in MotorMilestone.GetValues(typeof(MotorMilestone)))
            {
                //done because was found in a visit before, so we have nothing to compute if we use the data from last visit
                if (mmFoundInVisits[(int)mm] == false)
                {
                    states[(int)mm] = GetMMState(mm, AnthroComputation.GetAgeInMonths(c.DateOfBirth.Value, currentVisit.Date),
                        currentVisit.GetMMValue(mm), hasOlder[(int)mm]);
                }
            }

            Debug.Print("sitting state " + states[(int)MotorMilestone.MM1].ToString());
            Debug.Print("hands and knees state " + states[(int)MotorMilestone.MM2].ToString());
            Debug.Print("standing state " + states[(int)MotorMilestone.MM3].ToString());
            Debug.Print("walking state " + states[(int)MotorMilestone.MM4].ToString());
            Debug.Print("running state " + states[(int)MotorMilestone.MM5].ToString());
            Debug.Print("stairs up state " + states[(int)MotorMilestone.MM6].ToString());

            return states;
        }

        /// <summary>Computes the states for all 6 motor milestones for a given record.</summary>
        /// <param name="r">The record to use as context.</param>
        /// <returns>The computed motor milestone states, using the <c>MotorMilestone</c> enumeration.</returns>
        /// <remarks>
        /// This ignores older data which might be present and considers the record 
        /// as only datum on the child.
        /// </remarks>
        public static MotorMilestoneState[] ComputeMMStates(Record r)
        {
            MotorMilestoneState[] states = new MotorMilestoneState[6];

            // The age is in days and is converted to months by the AnthroComputation overload.
            decimal? age = r.GetAgeInDays();
            if (age == null)
            {
                foreach (MotorMilestone mm in Enum.GetValues(typeof(MotorMilestone)))
                {
                    //Initialize with 0 --> Not Assessed
                    states[(int)mm] = MotorMilestoneState.NotAssessed;
                }
                return states;
            }

            //No antecedents in here
            foreach (MotorMilestone mm in MotorMilestone.GetValues(typeof(MotorMilestone)))
            {
                states[(int)mm] = GetMMState(mm, AnthroComputation.GetAgeInMonths(age.Value), r.GetMMValue(mm), false);
            }
            return states;
        }

        /// <summary>Transforms a 3-states mmValue to two booleans (assessed/not assessed, observed/not observed).</summary>
        /// <param name="mmValue">The 3-states value to transform.</param>
        /// <param name="assessed">The boolean value to set.</param>
        /// <param name="observed">The boolean value to set.</param>
        public static void MMToAssessedObserved(bool? mmValue, ref bool assessed, ref bool observed)
        {
            assessed = mmValue != null;            
            // An unassessed value gives observed = false, so turning that back with
            // AssessedObservedToMM gives null again.
            observed = (mmValue != null) ? mmValue.Value : false;
        }

        /// <summary>
        /// Transforms two booleans (observed/not observed, assessed/not assessed)  to one 3-states mmValue.
        /// </summary>
        /// <param name="assessed">The first boolean to use.</param>
        /// <param name="observed">The second boolean to use.</param>
        /// <returns>The translated 3-states value.</returns>
        public static bool? AssessedObservedToMM(bool assessed, bool observed)
        {
            return assessed ? new Nullable<bool>(observed) : new Nullable<bool>();
        }

        /// <summary>Translates a 3-state <c>bool?</c> mmValue to an equivalent Phase I import code.</summary>
        /// <param name="mmValue">The mmvalue to translate.</param>
        /// <param name="isReported">The mmvalue's isReported status.</param>
        /// <returns>The translated Phase I code.</returns>
        public static int? MMToPhaseICode(bool? mmValue, bool isReported)
        {
            if (mmValue == null)
            {
                return null;
            }
            else
            {
                if (mmValue.Value == false)
                {
                    // Codes: 0 and 1 are not achieved and achieved; 2 and 3 are the same with the
                    // reported flag; null means not assessed.
                    return isReported ? 2 : 0;
                }
                else
                {
                    return isReported ? 3 : 1;
                }
            }
        }

        /// <summary>
        /// Applies a Phase I mm import code translation for a given mm in a given record.
        /// </summary>
        /// <param name="r">The record to alter.</param>
        /// <param name="m">The mm to alter.</param>
        /// <param name="phaseICode">The Phase I code. Nothing will be done if invalid.</param>
        public static void SetPhaseICodeToRecord(Record r, MotorMilestone m, int phaseICode)
        {
            switch (phaseICode)
            {
                // -1 clears the value but leaves the reported flag as it was; 0 and 1 also leave
                // it unchanged. Other codes do nothing.
                case -1: 
                    r.SetMMValue(m, null);
                    break;
                case 0:
                    r.SetMMValue(m, false);
                    break;
                case 1:
                    r.SetMMValue(m, true);
                    break;
                case 2:
                    r.SetMMValue(m, false);
                    r.SetMMIsReportedValue(m, true);
                    break;
                case 3:
                    r.SetMMValue(m, true);
                    r.SetMMIsReportedValue(m, true);
                    break;
            }
        }
    }
}
