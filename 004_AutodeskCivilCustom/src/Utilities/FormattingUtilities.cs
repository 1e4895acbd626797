/*
 * Turns raw numbers from Civil 3D (radians, lengths, areas and volumes in drawing units, and
 * decimal degrees) into report strings. Each Format method works in the same order: it picks sign
 * markers from the original value, takes the absolute value, converts to metric when the drawing
 * uses imperial units, converts to the requested unit, rounds through RoundVal and appends a
 * localized unit label. The DMS helpers share calcDMSRoundingFactor to decide how far to round and
 * which degree, minute and second parts to produce. The ambient-setting methods read their
 * precision from the databases exposed by InitC3DCOM, so those databases must be open before they
 * or the unit-converting Format methods are called.
 */
using System;
using Autodesk.Civil.Custom.Utilities;
using Autodesk.AECC;
using Autodesk.AECC.Interop.Survey;
using Autodesk.AECC.Interop.Land;
using Autodesk.AECC.Interop.Roadway;
using Autodesk.AECC.Interop.UiSurvey;
using Autodesk.AECC.Interop.UiLand;
using Autodesk.AECC.Interop.UiRoadway;
using Autodesk.AEC.Interop.UIBase;
using acbd = Autodesk.AECC.Interop.Land;
using Autodesk.AutoCAD.Interop;
using System.Windows.Forms;
using Autodesk.AutoCAD.Interop.Common;

namespace Autodesk.Civil.Custom.Utilities
{
	/// <summary>
	/// Holds no state of its own; the drawing unit and precision settings come from InitC3DCOM at
	/// each call, so results follow whichever drawing those databases point to at that moment.
	/// </summary>
	public static class FormattingUtilities
	{
		/// <summary>
		/// Ensures the given angle is between 0 and 2PI
		/// </summary>
		public static double AdjustAngle2PI(double rawAngle)
		{
			// The or is not short-circuited and also catches values within 1E-08 below 2PI, so 2PI
			// minus 5E-09 becomes about -5E-09 here, is left alone by the next loop and is snapped
			// to 0 below. For example, 7.0 becomes 7.0 - 6.2832 = 0.7168.
			while (rawAngle >= 2 * Math.PI | 2 * Math.PI - rawAngle <= 1E-08)
				rawAngle = rawAngle - 2 * Math.PI;
			// Adds whole turns only while the value is negative by more than the tolerance; values
			// in (-1E-08, 0) are left for the snap below.
			while (rawAngle < 0 & 0 - rawAngle > 1E-08)
				rawAngle = rawAngle + 2 * Math.PI;

			// Snaps near-zero leftovers to exactly 0 so they never print as a tiny negative or as
			// a full turn.
			if (Math.Abs(0 - rawAngle) <= 1E-08)
				rawAngle = 0;

			return rawAngle;
		}
		/// <param name="value">The value to round</param>
		/// <param name="prec">Decimal value precision</param>
		/// <param name="roundType">The rounding type to use</param>
		public static string RoundVal(double value, int prec, AeccRoundingType roundType)
		{
			// Rounding works on a value scaled by 10^prec so that whole-number Floor and Ceiling
			// act on the requested decimal place; for example prec 2 gives a factor of 100.
			double dlgPrec = 0;
			dlgPrec = 1 * Math.Pow(10, prec);

			double sVal = 0;
			// For example, 1.235 at prec 2 becomes 123.5.
			sVal = value * dlgPrec;

			double _abs = 0;
			double _sgn = 0;

			// The magnitude is rounded and the sign put back afterwards, so rounding is symmetric
			// about zero: -1.235 rounded down gives -123, which is -1.23, not -1.24.
			_abs = Math.Abs(sVal);
			_sgn = Math.Sign(sVal);

			double dblReturn = 0;
			string strFormat = null;

			// A rounding type not listed here leaves the scaled value unrounded, so only the
			// fixed-point format below limits the digits.
			switch (roundType) {
				case AeccRoundingType.aeccRoundDown:
					sVal = _sgn * Math.Floor(_abs);
					break;
				case AeccRoundingType.aeccRoundUp:
					sVal = _sgn * Math.Ceiling(_abs);
					break;
				case AeccRoundingType.aeccRoundUpOrDown:
					// Halves go away from zero: 123.5 becomes 124, and the result is "1.24".
					sVal = _sgn * Math.Floor((_abs + 0.5));
					break;
			}

			dblReturn = 0;
			dblReturn = (sVal / dlgPrec);
			strFormat = null;
			// "F" plus prec pads to exactly prec decimals, so 1.2 at prec 2 prints as "1.20",
			// using the current culture's decimal separator.
			strFormat = "F" + prec.ToString();

			return dblReturn.ToString(strFormat);
		}
		public static double RoundDMS_2(double valueInDegrees, int prec, AeccRoundingType mode)
		{
			double myPrec = 0;
			double remainPrec = 0;
			int intDMSfact = 0;

			intDMSfact = calcDMSRoundingFactor(prec, ref remainPrec);

			myPrec = Convert.ToDouble(RoundVal(valueInDegrees * intDMSfact, Convert.ToInt32(remainPrec), mode));
			myPrec /= intDMSfact;
			return myPrec;
		}

		/// <summary>
		/// Maps a precision to a count of rounding steps per degree; precision 0 to 4 indexes the
		/// scale table directly, and anything above 4 uses the last entry and passes the extra
		/// digits back as remainingPrec. For example, prec 6 gives 3600 with 2 remaining decimals.
		/// remainingPrec is overwritten on both paths.
		/// </summary>
		private static int calcDMSRoundingFactor(double prec, ref double remainingPrec)
		{
			int[] _dmsScale = {
				1,
				6,
				60,
				360,
				3600
			};
			int returnValue = 1;
			if (prec <= 4) {
				remainingPrec = 0;
				returnValue = _dmsScale[Convert.ToInt32(prec)];
			} else {
				remainingPrec = prec - 4;
				returnValue = _dmsScale[4];
			}
			return returnValue;
		}
		public static string FormatGrade(double dGrade, AeccGradeSlopeFormatType grdFormat, int grdPrec, AeccRoundingType grdRounding, AeccSignType grdSign)
		{
			string sBegin = "";
			string sEnd = "";

			// The markers are chosen from the signed value before it is made absolute:
			// aeccPlusValue gives "+" for zero and positive values, aeccParenthesis wraps only
			// negatives, and aeccNoPlusSign shows only a minus. Any other sign type leaves both
			// markers empty.
			switch (grdSign) {
				case AeccSignType.aeccPlusValue:
					if (dGrade < 0) {
						sBegin = "-";
					} else {
						sBegin = "+";
					}
					break;
				case AeccSignType.aeccParenthesis:
					if (dGrade < 0) {
						sBegin = "(";
						sEnd = ")";
					}
					break;
				case AeccSignType.aeccNoPlusSign:
					if (dGrade < 0) {
						sBegin = "-";
					}
					break;
			}
			// From here on only the magnitude is formatted, so the sign comes only from the
			// markers.
			dGrade = Math.Abs(dGrade);
			string s = null;
			s = "";

			switch (grdFormat) {
				case AeccGradeSlopeFormatType.aeccPercentageFormat:
					// The grade is a ratio, so 0.025 at precision 1 becomes 2.5 and prints as
					// "2.5%".
					dGrade = dGrade * 100;
					s = RoundVal(dGrade, grdPrec, grdRounding);
					s = s + "%";
					break;
				case AeccGradeSlopeFormatType.aeccFractionalFormat:
					// The fractional format keeps the ratio as it is; a format not listed leaves s
					// empty, so only the markers are returned.
					s = RoundVal(dGrade, grdPrec, grdRounding);
					break;
			}
			return sBegin + s + sEnd;
		}
		public static string FormatArea(double dArea, AeccAreaUnitType areaUnit, int volPrec, AeccRoundingType volRounding, AeccSignType volSign)
		{
			// InitC3DCOM.AeccDb must be available here, because the drawing units are read from it
			// below.
			acbd.IAeccDatabase dbLand = InitC3DCOM.AeccDb;

			string sBegin = null;
			string sEnd = null;
			string s = null;
			sBegin = "";
			sEnd = "";
			s = "";
			AeccDrawingUnitType drawingUnits = 0;

			switch (volSign) {
				case AeccSignType.aeccPlusValue:
					if (dArea < 0) {
						sBegin = "-";
					} else {
						sBegin = "+";
					}
					break;
				case AeccSignType.aeccParenthesis:
					if (dArea < 0) {
						sBegin = "(";
						sEnd = ")";
					}
					break;
				case AeccSignType.aeccNoPlusSign:
					if (dArea < 0) {
						sBegin = "-";
					}
					break;
			}
			dArea = Math.Abs(dArea);
			drawingUnits = 0;
			// The input is taken as square drawing units; imperial drawings are converted to
			// square metres first, so every unit branch below starts from square metres.
			drawingUnits = dbLand.Settings.DrawingSettings.UnitZoneSettings.DrawingUnits;
			if (drawingUnits == AeccDrawingUnitType.aeccImperial) {
				//convert to metric
				dArea = dArea * Math.Pow(0.3048006096012, 2);
			}
			string sReturn = null;
			sReturn = "";

			// A unit not listed leaves sReturn empty, and only the sign markers are returned.
			switch (areaUnit) {
				case AeccAreaUnitType.aeccSquareMeters:
					sReturn = RoundVal(dArea, volPrec, volRounding);
					sReturn = sReturn + Autodesk.Civil.Custom.LocalizedStrings.ReportFormat_SqM;
					break;
				case AeccAreaUnitType.aeccSquareFeet:
					// Divides by the same squared factor used for the imperial conversion, so 100
					// square feet in an imperial drawing returns as 100.
					dArea = (dArea / Math.Pow(0.3048006096012, 2));
					sReturn = RoundVal(dArea, volPrec, volRounding);
					sReturn = sReturn + Autodesk.Civil.Custom.LocalizedStrings.ReportFormat_SqFt;
					break;
				case AeccAreaUnitType.aeccAcres:
					// Each remaining unit multiplies square metres by a fixed factor; hectares and
					// square kilometres use 1E-4 and 1E-6.
					dArea = dArea * 0.0002471;
					sReturn = RoundVal(dArea, volPrec, volRounding);
					sReturn = sReturn + Autodesk.Civil.Custom.LocalizedStrings.ReportFormat_Acre;
					break;
				case AeccAreaUnitType.aeccHectares:
					dArea = dArea * 0.0001;
					sReturn = RoundVal(dArea, volPrec, volRounding);
					sReturn = sReturn + Autodesk.Civil.Custom.LocalizedStrings.ReportFormat_Hectare;
					break;
				case AeccAreaUnitType.aeccSquareKilometers:
					dArea = dArea * 0.000001;
					sReturn = RoundVal(dArea, volPrec, volRounding);
					sReturn = sReturn + Autodesk.Civil.Custom.LocalizedStrings.ReportFormat_SqKm;
					break;
				case AeccAreaUnitType.aeccSquareMiles:
					dArea = dArea * 3.86E-07;
					sReturn = RoundVal(dArea, volPrec, volRounding);
					sReturn = sReturn + Autodesk.Civil.Custom.LocalizedStrings.ReportFormat_SqMile;
					break;
				case AeccAreaUnitType.aeccSquareYards:
					dArea = dArea * 1.196;
					sReturn = RoundVal(dArea, volPrec, volRounding);
					sReturn = sReturn + Autodesk.Civil.Custom.LocalizedStrings.ReportFormat_SqYd;
					break;
			}
			return sBegin + sReturn + sEnd;
		}
		public static string FormatVolume(double dVol, AeccVolumeUnitType volUnit, int volPrec,AeccRoundingType volRounding, AeccSignType volSign)
		{
			// Same flow as FormatArea, but with the foot factor cubed, since the input is cubic
			// drawing units.
			acbd.IAeccDatabase dbLand =InitC3DCOM.AeccDb;

			string sBegin = null;
			string sEnd = null;
			string s = null;
			sBegin = "";
			sEnd = "";
			s = "";
			AeccDrawingUnitType drawingUnits = 0;
			switch (volSign) {
				case AeccSignType.aeccPlusValue:
					if (dVol < 0) {
						sBegin = "-";
					} else {
						sBegin = "+";
					}
					break;
				case AeccSignType.aeccParenthesis:
					if (dVol < 0) {
						sBegin = "(";
						sEnd = ")";
					}
					break;
				case AeccSignType.aeccNoPlusSign:
					if (dVol < 0) {
						sBegin = "-";
					}
					break;
			}
			dVol = Math.Abs(dVol);
			drawingUnits = 0;
			// Imperial drawings are converted to cubic metres first, so every branch below starts
			// from cubic metres.
			drawingUnits = dbLand.Settings.DrawingSettings.UnitZoneSettings.DrawingUnits;
			if (drawingUnits == AeccDrawingUnitType.aeccImperial) {
				//convert to metric
				dVol = (dVol * Math.Pow(0.3048006096012, 3));
			}
			string sReturn = null;
			sReturn = "";

			switch (volUnit) {
				case AeccVolumeUnitType.aeccCubicMeters:
					sReturn = RoundVal(dVol, volPrec, volRounding);
					sReturn = sReturn + Autodesk.Civil.Custom.LocalizedStrings.ReportFormat_CuM;
					break;
				case AeccVolumeUnitType.aeccCubicFeet:
					// Undoes the imperial conversion, so cubic feet in an imperial drawing come
					// back unchanged.
					dVol = (dVol / Math.Pow(0.3048006096012, 3));
					sReturn = RoundVal(dVol, volPrec, volRounding);
					sReturn = sReturn + Autodesk.Civil.Custom.LocalizedStrings.ReportFormat_CuFt;
					break;
				case AeccVolumeUnitType.aeccCubicYards:
					// 0.9144018288036 is three times the foot factor used above, so one cubic yard
					// is 27 cubic feet under this conversion.
					dVol = dVol / Math.Pow(0.9144018288036, 3);
					sReturn = RoundVal(dVol, volPrec, volRounding);
					sReturn = sReturn + Autodesk.Civil.Custom.LocalizedStrings.ReportFormat_CuYd;
					break;
			}
			return sBegin + sReturn + sEnd;
		}
		/// <summary>
		/// unitIndicator false returns the bare signed number with no unit label.
		/// </summary>
		public static string FormatDistance(double dDis, AeccCoordinateUnitType disUnit, int disPrec, AeccRoundingType disRounding, AeccSignType disSign, bool unitIndicator)
		{
			acbd.IAeccDatabase dbLand = InitC3DCOM.AeccDb;

			string sBegin = "";
			string sEnd = "";
			AeccDrawingUnitType drawingUnits = 0;
			switch (disSign) {
				case AeccSignType.aeccPlusValue:
					if (dDis < 0) {
						sBegin = "-";
					} else {
						sBegin = "+";
					}
					break;
				case AeccSignType.aeccParenthesis:
					if (dDis < 0) {
						sBegin = "(";
						sEnd = ")";
					} else {
					}
					break;
				case AeccSignType.aeccNoPlusSign:
					if (dDis < 0) {
						sBegin = "-";
					} else {
					}
					break;
			}
			dDis = Math.Abs(dDis);

			drawingUnits = 0;
			// Imperial drawings are converted to metres first, so each branch below converts from
			// metres.
			drawingUnits = dbLand.Settings.DrawingSettings.UnitZoneSettings.DrawingUnits;
			if (drawingUnits == AeccDrawingUnitType.aeccImperial) {
				//convert to metric
				dDis = dDis * 0.3048006096012;
			}
			string sReturn = null;
			sReturn = "";

			switch (disUnit) {
				case AeccCoordinateUnitType.aeccCoordinateMeters:
					sReturn = RoundVal(dDis, disPrec, disRounding);
					if (unitIndicator)
						sReturn = sReturn + Autodesk.Civil.Custom.LocalizedStrings.ReportFormat_M;
					break;
				case AeccCoordinateUnitType.aeccCoordinateKilometers:
					dDis = dDis / 1000;
					sReturn = RoundVal(dDis, disPrec, disRounding);
					if (unitIndicator)
						sReturn = sReturn + Autodesk.Civil.Custom.LocalizedStrings.ReportFormat_Km;
					break;
				case AeccCoordinateUnitType.aeccCoordinateFeet:
					// Feet, inches, yards and miles all divide by the same foot factor, so a value
					// in an imperial drawing shown in feet comes back unchanged.
					dDis = (dDis / 0.3048006096012);
					sReturn = RoundVal(dDis, disPrec, disRounding);
					if (unitIndicator)
						sReturn = sReturn + Autodesk.Civil.Custom.LocalizedStrings.ReportFormat_Foot;
					break;
				case AeccCoordinateUnitType.aeccCoordinateInches:
					dDis = (dDis * 12) / (0.3048006096012);
					sReturn = RoundVal(dDis, disPrec, disRounding);
					if (unitIndicator)
						sReturn = sReturn + Autodesk.Civil.Custom.LocalizedStrings.ReportFormat_Inch;
					break;
				case AeccCoordinateUnitType.aeccCoordinateYards:
					dDis = ((dDis / 3) / 0.3048006096012);
					sReturn = RoundVal(dDis, disPrec, disRounding);
					if (unitIndicator) {
						sReturn = sReturn + Autodesk.Civil.Custom.LocalizedStrings.ReportFormat_yd;
					}
					break;
				case AeccCoordinateUnitType.aeccCoordinateMiles:
					// Metres go to miles through feet: 5280 feet in an imperial drawing becomes
					// 5280 times the factor in metres, then divided by 1760, by 3 and by the
					// factor again, which gives 1.
					dDis = ((((dDis / 1760) / 3) / 0.3048006096012) );
					sReturn = RoundVal(dDis, disPrec, disRounding);
					if (unitIndicator)
						sReturn = sReturn + Autodesk.Civil.Custom.LocalizedStrings.ReportFormat_Miles;
					break;
			}
			return sBegin + sReturn + sEnd;
		}
		public static string FormatAngle(double dRadAng, AeccAngleUnitType angUnit, int angPrec, AeccRoundingType angRounding, AeccFormatType angFormat, AeccSignType angSign)
		{
			string sBegin = null;
			string sEnd = null;
			string degreesString = "";
			string minuteString = "";
			string secondsString = "";
			sBegin = "";
			sEnd = "";
			switch (angSign) {
				case AeccSignType.aeccPlusValue:
					if (dRadAng < 0) {
						sBegin = "-";
					} else {
						sBegin = "+";
					}
					break;
				case AeccSignType.aeccParenthesis:
					if (dRadAng < 0) {
						sBegin = "(";
						sEnd = ")";
					} else {
					}
					break;
				case AeccSignType.aeccNoPlusSign:
					if (dRadAng < 0) {
						sBegin = "-";
					} else {
					}
					break;
			}

			dRadAng = Math.Abs(dRadAng);
			string sReturn = null;
			sReturn = "";

			// dRadAng is in radians here; each branch converts it to its own unit before rounding.
			switch (angUnit) {
				case AeccAngleUnitType.aeccDegreeAngle:
					double dValDD;
					dValDD = 0;
					dValDD = (dRadAng * 180) / Math.PI;
					if (angFormat != AeccFormatType.aeccDecimalFormat) {
						CalculationUtilities.DDtoDMS(dValDD, angPrec, angFormat);
						dValDD = Math.Abs(dValDD);

						double valDDintPart = 0;
						// Splits decimal degrees into whole parts: 12.5125 gives 12 degrees, then
						// 0.5125 * 60 = 30.75 gives 30 minutes, and 0.75 * 60 = 45 seconds.
						valDDintPart = Math.Floor(dValDD);
						dValDD -= valDDintPart;
						dValDD *= 60;

						double valMMintPart = 0;
						valMMintPart = Math.Floor(dValDD);
						dValDD -= valMMintPart;
						dValDD *= 60;

						// The first two precision digits are taken as minutes and seconds, so only
						// the rest apply as decimals on the seconds; for example, precision 4
						// keeps 2 decimals on seconds.
						if (angPrec >= 2) {
							angPrec -= 2;
						}
						double valSSdecPart = 0;
						// "N" rounds the seconds to that many decimals; reading the text back as a
						// double drops trailing zeros before padding.
						valSSdecPart = Convert.ToDouble(dValDD.ToString("N" + angPrec.ToString()));
						char pad;
						char.TryParse("0", out pad);

						degreesString = valDDintPart.ToString();
						// Minutes are padded to two digits, so 5 becomes "05"; seconds are only
						// padded when shorter than two characters, so "5.25" stays as it is.
						minuteString = valMMintPart.ToString().PadLeft(2, pad);
						secondsString = valSSdecPart.ToString().PadLeft(2, pad);
					} else {
						// The decimal format skips the split and rounds the whole degree value
						// through RoundVal.
						sReturn = RoundVal(dValDD, angPrec, angRounding);
					}
					switch (angFormat) {
						case AeccFormatType.aeccDecimalFormat:
							sReturn = sReturn + " " + Autodesk.Civil.Custom.LocalizedStrings.ReportFormat_Decimal;
							break;
						case AeccFormatType.aeccDmsFormat:
							// The DMS layout is degrees, a dot, then minutes and seconds run
							// together, so 12, 30 and 45 give "12.3045" followed by the DMS label.
							sReturn = degreesString + "." + minuteString + secondsString + " " + Autodesk.Civil.Custom.LocalizedStrings.ReportFormat_Dms;
							break;
						case AeccFormatType.aeccSymbolFormat:
							// Char 176 is the degree sign; the minutes take an apostrophe and the
							// seconds take the ReportFormat_Inch label.
							sReturn = degreesString + char.ConvertFromUtf32(176) + minuteString + "'" + secondsString + Autodesk.Civil.Custom.LocalizedStrings.ReportFormat_Inch;
							break;
						case AeccFormatType.aeccNSEWFormat:
							sReturn = degreesString + char.ConvertFromUtf32(176) + " " + minuteString + "' " + secondsString + Autodesk.Civil.Custom.LocalizedStrings.ReportFormat_Inch;
							break;
					}
					break;
				case AeccAngleUnitType.aeccGradsAngle:
					// Converts radians to grads as 200/PI per radian, so PI/2 gives 100.
					dRadAng = (dRadAng * 200) / Math.PI;
					sReturn = RoundVal(dRadAng, angPrec, angRounding);
					sReturn = sReturn + " " + Autodesk.Civil.Custom.LocalizedStrings.ReportFormat_G;
					break;
				case AeccAngleUnitType.aeccRadianAngle:
					sReturn = RoundVal(dRadAng, angPrec, angRounding);
					sReturn = sReturn + " " + Autodesk.Civil.Custom.LocalizedStrings.ReportFormat_R;
					break;
			}
			return sBegin + sReturn + sEnd;
		}
        public static string FormatDirection(double dRadAng, AeccAngleUnitType angUnit, int angPrec, AeccRoundingType angRounding, AeccFormatType angFormat, AeccDirectionType angDirection, AeccCapitalizationType angCap, AeccSignType angSign, AeccMeasurementType angMeasType, AeccBearingQuadrantType angBearQuand)
        {

            // The direction is reduced to one turn, then turned into degrees; from the next line
            // on, dRadAng holds degrees, not radians.
            dRadAng = AdjustAngle2PI(dRadAng);
            dRadAng = (dRadAng * 180) / Math.PI;
            string sBegin = null;
            string sEnd = null;
            sBegin = "";
            sEnd = "";
            string sNorth = "";
            string sSouth = "";
            string sEast = "";
            string sWest = "";

	        // Fills the four direction labels by style and capitalization; the azimuth branch
	        // below uses them as prefix and suffix.
	        getDirectionName(angDirection, angCap, ref sNorth, ref sSouth, ref sEast, ref sWest);

            switch (angMeasType) {
                case AeccMeasurementType.aeccAzimuth:
						// Folds the angle into a quadrant bearing: 120 gives 90 - 30 = 60
						// south-east, 200 gives 90 - 70 = 20 south-west, and 300 gives 90 - 30 =
						// 60 north-west. Exactly 180 falls in the south-east branch as 0, and
						// exactly 270 falls in the last branch as 90 north-west.
						if (dRadAng >= 0 & dRadAng <= 90) {
							sBegin = sNorth;
							sEnd = sEast;
						} else if ((dRadAng > 90 & dRadAng <= 180)){
							dRadAng = 90 - (dRadAng - 90);
							sBegin = sSouth;
							sEnd = sEast;
						} else if ((dRadAng > 180 & dRadAng < 270)){  
                            dRadAng = 90 - (270 - dRadAng);
							sBegin = sSouth;
							sEnd = sWest;
						} else {
							if (dRadAng >= 270 & dRadAng <= 360) {
								dRadAng = 90 - (dRadAng - 270);
								sBegin = sNorth;
								sEnd = sWest;
							} 
						}
					break;
                case AeccMeasurementType.aeccAngleFromNorthClockwise:
					// Worked values: 30 becomes 420 and is reduced to 60, while 100 becomes 350
					// and stays.
					dRadAng = (450 - dRadAng);
					if (dRadAng >= 360) {
						dRadAng = dRadAng - 360;
					}
					sBegin = LocalizedStrings.ReportFormat_NUppercase + " ";
					break;
                case AeccMeasurementType.aeccAngleFromSouthClockwise:
					// Worked values: 30 becomes 240, 300 becomes -30 and is lifted to 330, and
					// exactly 270 becomes 0 and is lifted to 360 because the test includes zero.
					dRadAng = (270 - dRadAng);
					if (dRadAng <= 0) {
						dRadAng = dRadAng + 360;
					}
					sBegin =  LocalizedStrings.ReportFormat_SUppercase;
					break;
			}

			string sReturn = null;
			sReturn = "";

			// The unit label is added to sEnd after any direction suffix, so the result reads
			// prefix, number, suffix and then label.
			switch (angUnit) {
				case AeccAngleUnitType.aeccDegreeAngle:
					if (angFormat != AeccFormatType.aeccDecimalFormat) {
						// Non-decimal degree formats take their whole text from
						// CalculationUtilities.DDtoDMS, with no RoundVal rounding.
						sReturn = CalculationUtilities.DDtoDMS(dRadAng, angPrec, angFormat);
					} else {
						sReturn = RoundVal(dRadAng, angPrec, angRounding);
					}
					// Only the decimal and DMS formats get a unit label here; other formats add
					// nothing after the number and suffix.
					switch (angFormat) {
						case AeccFormatType.aeccDecimalFormat:
							sEnd = sEnd + " " + Autodesk.Civil.Custom.LocalizedStrings.ReportFormat_Decimal;
							break;
						case AeccFormatType.aeccDmsFormat:
							sEnd = sEnd + " " + Autodesk.Civil.Custom.LocalizedStrings.ReportFormat_Dms;
							break;
					}
					break;
				case AeccAngleUnitType.aeccGradsAngle:
					// dRadAng is in degrees at this point, so it converts with 400/360: 90 gives
					// 100.
					dRadAng = (dRadAng * 400) / 360;
					sReturn = RoundVal(dRadAng, angPrec, angRounding);
					sEnd = sEnd + " " + Autodesk.Civil.Custom.LocalizedStrings.ReportFormat_G;
					break;
				case AeccAngleUnitType.aeccRadianAngle:
					dRadAng = (dRadAng * Math.PI) / 180;
					sReturn = RoundVal(dRadAng, angPrec, angRounding);
					sEnd = sEnd + " " + Autodesk.Civil.Custom.LocalizedStrings.ReportFormat_R;
					break;
			}
			return sBegin + sReturn + sEnd;
		}
		/// <summary>
		/// Sets all four labels through the ref parameters on every path. Long names have
		/// lowercase, title-case and uppercase forms, with uppercase as the default; short letters
		/// have only lowercase and uppercase, so title case falls back to uppercase.
		/// </summary>
		private static void getDirectionName(AeccDirectionType angDirection, AeccCapitalizationType angCap, ref string sNorth, ref string sSouth, ref string sEast, ref string sWest)
		{
			string newNorth = LocalizedStrings.ReportFormat_NorthLowercase;
			string newNorth2 = LocalizedStrings.ReportFormat_NorthUppercase;
			string newNorth3 = LocalizedStrings.ReportFormat_NorthTitleCaps;
			string newWest = LocalizedStrings.ReportFormat_WestLowercase;
			string newWest2 = LocalizedStrings.ReportFormat_WestUppercase;
			string newWest3 = LocalizedStrings.ReportFormat_WestTitleCaps;
			string newSouth = LocalizedStrings.ReportFormat_SouthLowercase;
			string newSouth2 = LocalizedStrings.ReportFormat_SouthUppercase;
			string newSouth3 = LocalizedStrings.ReportFormat_SouthTitleCaps;
			string newEast = LocalizedStrings.ReportFormat_EastLowercase;
			string newEast2 = LocalizedStrings.ReportFormat_EastUppercase;
			string newEast3 = LocalizedStrings.ReportFormat_EastTitleCaps;
			string newLNorth = LocalizedStrings.ReportFormat_NLowercase;
			string newLNorth2 = LocalizedStrings.ReportFormat_NUppercase;
			string newLWest = LocalizedStrings.ReportFormat_WLowercase;
			string newLWest2 = LocalizedStrings.ReportFormat_WUppercase;
			string newLSouth = LocalizedStrings.ReportFormat_SLowercase;
			string newLSouth2 = LocalizedStrings.ReportFormat_SUppercase;
			string newLEast = LocalizedStrings.ReportFormat_ELowercase;
			string newLEast2 = LocalizedStrings.ReportFormat_EUppercase;

			switch (angDirection) {
				case AeccDirectionType.aeccLongDirection:
					switch (angCap) {
						case AeccCapitalizationType.aeccLowercaseDirection:
							//aeccLowercaseDirection
							sNorth = newNorth;
							sWest = newWest;
							sSouth = newSouth;
							sEast = newEast;
							break;
						case AeccCapitalizationType.aeccTitleCaseDirection:
							//aeccTitleCaseDirection
							sNorth = newNorth3;
							sWest = newWest3;
							sSouth = newSouth3;
							sEast = newEast3;
							break;
						default:
							sNorth = newNorth2;
							sWest = newWest2;
							sSouth = newSouth2;
							sEast = newEast2;
							break;
					}
					break;
				case AeccDirectionType.aeccShortDirection:
					//aeccShortDirection
					if (angCap == AeccCapitalizationType.aeccLowercaseDirection) {
						sNorth = newLNorth;
						sWest = newLWest;
						sSouth = newLSouth;
						sEast = newLEast;
					} else {
						sNorth = newLNorth2;
						sWest = newLWest2;
						sSouth = newLSouth2;
						sEast = newLEast2;
					}
					break;
				// The spaced variants put a space after north and south and before east and west,
				// so prefix, number and suffix join as a spaced bearing.
				case AeccDirectionType.aeccLongDirectionWithSpace:
					switch (angCap) {
						case AeccCapitalizationType.aeccLowercaseDirection:
							//aeccLowercaseDirection
							sNorth = newNorth + " ";
							sWest = " " + newWest;
							sSouth = newSouth + " ";
							sEast = " " + newEast;
							break;
						case AeccCapitalizationType.aeccTitleCaseDirection:
							//aeccTitleCaseDirection
							sNorth = newNorth3 + " ";
							sWest = " " + newWest3;
							sSouth = newSouth3 + " ";
							sEast = " " + newEast3;
							break;
						default:
							sNorth = newNorth2 + " ";
							sWest = " " + newWest2;
							sSouth = newSouth2 + " ";
							sEast = " " + newEast2;
							break;
					}
					break;
				// Also catches any direction type not named above and treats it as short letters
				// with spaces.
				default:
					//aeccShortDirectionWithSpace
					if (angCap == AeccCapitalizationType.aeccLowercaseDirection) {
						sNorth = newLNorth + " ";
						sWest = " " + newLWest;
						sSouth = newLSouth + " ";
						sEast = " " + newLEast;
					} else {
						sNorth = newLNorth2 + " ";
						sWest = " " + newLWest2;
						sSouth = newLSouth2 + " ";
						sEast = " " + newLEast2;
					}
					break;
			}
		}

		/// <summary>
		/// Joins the parts from formatDMSStrings; a part left empty because the precision is too
		/// low is skipped together with its separator. A format not listed gets no separators at
		/// all.
		/// </summary>
		private static string formatDMS(double value, int prec, AeccRoundingType rounding, AeccFormatType formatType)
		{
			string str = "";
			string separator1 = "";
			string labelMinutesStr = "";
			string labelSecondsStr = "";
			switch (formatType) {
				case AeccFormatType.aeccDmsFormat:
					separator1 = ".";
					break;
				case AeccFormatType.aeccSymbolFormat:
					separator1 = char.ConvertFromUtf32(176);
					labelMinutesStr = ",";
					labelSecondsStr = LocalizedStrings.ReportFormat_Inch;
					break;
				case AeccFormatType.aeccNSEWFormat:
					separator1 = char.ConvertFromUtf32(176) + " ";
					labelMinutesStr = "' ";
					labelSecondsStr = LocalizedStrings.ReportFormat_Inch;
					break;
			}

			string degString = "";
			string minString = "";
			string secString = "";
			formatDMSStrings(value, prec, rounding, ref degString, ref minString, ref secString);
			if (!string.IsNullOrEmpty(degString)) {
				str = str + degString + separator1;
			}
			if (!string.IsNullOrEmpty(minString)) {
				str = str + minString + labelMinutesStr;
			}
			if (!string.IsNullOrEmpty(secString)) {
				str = str + secString + labelSecondsStr;
			}
			return str;
		}
		/// <summary>
		/// Takes radians and formats them as degrees, minutes and seconds through
		/// AecUtility.AngleToString, using the survey drawing's ambient angle precision rather than
		/// a caller-supplied one.
		/// </summary>
		public static string formatAzimthString(double angleInRadains)
		{
			acbd.IAeccDatabase aeccSurveyDB = Autodesk.Civil.Custom.Utilities.InitC3DCOM.AeccSurveyDb;
			int anglePrecission = aeccSurveyDB.Settings.DrawingSettings.AmbientSettings.AngleSettings.Precision.Value;

			Autodesk.AEC.Interop.UIBase.AecUtility acUtility = new AecUtility();
			return acUtility.AngleToString(angleInRadains, Autodesk.AutoCAD.Interop.Common.AcAngleUnits.acDegreeMinuteSeconds, anglePrecission);
		}
		private static void formatDMSStrings(double angelInDegree, int prec, AeccRoundingType rounding, ref string degString, ref string minString, ref string secString)
		{
			double remainPrec = 0;
			// Finds the step count per degree for this precision and the decimals left over for
			// the seconds.
			int multi = calcDMSRoundingFactor(Convert.ToDouble(prec), ref remainPrec);
			//rounding
			double value = Convert.ToDouble(RoundVal(angelInDegree * (System.Convert.ToDouble(multi)), Convert.ToInt32(remainPrec), rounding));
			// The fraction left after rounding is non-zero only when remainPrec allows decimals;
			// it is added back to the seconds below.
			double deciPrec = value - Math.Floor(value);
			//Xth rule: needed round stepsize 
			prec -= Convert.ToInt32(remainPrec);
			// Precisions 1 and 3 count tens of minutes or seconds (factors 6 and 360); multiplying
			// by 10 turns them into whole minutes or seconds and makes prec even. For example,
			// prec 1 with 10.5 degrees gives 63, which becomes 630 minutes at prec 2.
			if (prec == 1 | prec == 3) {
				prec++;
				value = value * 10;
			}
			//roundstep calculation
			double[] storDMS = {
				double.NaN,
				double.NaN,
				double.NaN
			};
			double calcValue = value;
			// steps is 0 for degrees only, 1 for degrees and minutes, and 2 for all three; slots
			// not reached stay NaN, which tells the string step which parts to emit.
			int steps = prec / 2;
			// Takes off the largest unit first: with steps 2 the divisors are 3600, 60 and 1, so
			// 37800 splits into 10, 30 and 0, and with steps 1 the value 630 splits into 10 and
			// 30.
			for ( int i = 0; i <= steps; i++) {
				int division = (int)Math.Pow(60, steps - i);
				storDMS[i] = Math.Floor(calcValue / division);
				calcValue -= storDMS[i] * division;
			}

			//go to strings
			if (!double.IsNaN(storDMS[0])) {
				degString = storDMS[0].ToString("0");
			}
			if (!double.IsNaN(storDMS[1])) {
				minString = storDMS[1].ToString("00");
			}
			if (!double.IsNaN(storDMS[2])) {
				string zeroingStr = "";
				int i = 1;
				// Builds one zero per remaining decimal, so remainPrec 2 gives the format "00.00"
				// and 5.25 prints as "05.25"; with no zeros the seconds print as whole digits.
				for (i = 1; i <= remainPrec; i++) {
					zeroingStr += "0";
				}
				double str = storDMS[2] + deciPrec;
				secString = str.ToString("00." + zeroingStr);
			}
		}
		/// <summary>
		/// Multiplies by 180/PI for degrees or 200/PI for grads; any other target leaves the value
		/// unchanged.
		/// </summary>
		private static void convertFromRadians(ref double value, AeccAngleUnitType toType)
		{
			switch (toType) {
				case AeccAngleUnitType.aeccDegreeAngle:
				value = value * 57.29577951308232;
				break;
			case AeccAngleUnitType.aeccGradsAngle:
				value = value * 63.66197723675813;
					break;
			}

		}
		/// <summary>
		/// Multiplies by PI/180 for radians or 10/9 for grads, so 90 degrees gives 100 grads; other
		/// targets leave the value unchanged.
		/// </summary>
		private static void convertFromDegrees(ref double value, AeccAngleUnitType toType)
		{

			switch (toType) {
				case AeccAngleUnitType.aeccRadianAngle:
				value = value * 0.017453292519943295;
				break;
			case AeccAngleUnitType.aeccGradsAngle:
				value = value * (10.0 / 9.0);
					break;
			}
		}
		/// <summary>
		/// Multiplies by PI/200 for radians or 0.9 for degrees; other targets leave the value
		/// unchanged.
		/// </summary>
		private static void convertFromGrads(ref double value, AeccAngleUnitType toType)
		{
			switch (toType) {
				case AeccAngleUnitType.aeccRadianAngle:
				value = value * 0.015707963267948967;
				break;
			case AeccAngleUnitType.aeccDegreeAngle:
				value = value * 0.9;
				break;
			}
		}
		/// <summary>
		/// Returns the value untouched when both units match or the source unit is not listed;
		/// otherwise the matching helper converts it in place, so 90 degrees to grads gives 100.
		/// </summary>
		public static double convertUnits(double value, AeccAngleUnitType fromType, AeccAngleUnitType toType)
		{
			if (fromType != toType) {
				switch (fromType) {
					case AeccAngleUnitType.aeccRadianAngle:
						convertFromRadians(ref value, toType);
						break;
					case AeccAngleUnitType.aeccDegreeAngle:
						convertFromDegrees(ref value, toType);
						break;
					case AeccAngleUnitType.aeccGradsAngle:
						convertFromGrads(ref value, toType);
						break;
				}
			}
			return value;
		}

		/// <summary>
		/// "N" adds culture group separators, so 1234.5 at precision 2 prints as "1,234.50" under
		/// en-US settings.
		/// </summary>
		internal static string ConvertElevationToCurrentAmbientSetting(double elevation)
		{
			acbd.IAeccDatabase aeccSurveyDB = Autodesk.Civil.Custom.Utilities.InitC3DCOM.AeccSurveyDb;
			int elevationPrecission = aeccSurveyDB.Settings.DrawingSettings.AmbientSettings.ElevationSettings.Precision.Value;
			return elevation.ToString("N" + elevationPrecission.ToString());
		}

		//Format Coordinate based on the current coordinate precision settings
		internal static string ConvertCoordinateToCurrentAmbientSetting(double coordinate)
		{
			// Same "N" formatting as elevations, but the culture's group separator is stripped, so
			// 1234.5 at precision 2 prints as "1234.50".
			acbd.IAeccDatabase aeccSurveyDB = Autodesk.Civil.Custom.Utilities.InitC3DCOM.AeccSurveyDb;
			int coordinatePrecission = aeccSurveyDB.Settings.DrawingSettings.AmbientSettings.CoordinateSettings.Precision.Value;
			return coordinate.ToString("N" + coordinatePrecission.ToString()).Replace(System.Globalization.NumberFormatInfo.CurrentInfo.NumberGroupSeparator, "");

		}
		/// <summary>
		/// Decimal format prints with "N" at the lat/long precision; every other format goes to
		/// CalculationUtilities.DDtoDMS with that same precision.
		/// </summary>
		internal static string ConvertLatLongToCurrentAmbientSetting(double LatLong)
		{
			string str = "";
			acbd.IAeccDatabase aeccSurveyDB = Autodesk.Civil.Custom.Utilities.InitC3DCOM.AeccSurveyDb;
			int LatLongPrecission = aeccSurveyDB.Settings.DrawingSettings.AmbientSettings.LatLongSettings.Precision.Value;
			AeccFormatType LatLongFormat = aeccSurveyDB.Settings.DrawingSettings.AmbientSettings.LatLongSettings.Format.Value;
			switch (LatLongFormat) {
				case AeccFormatType.aeccDecimalFormat:
					//Latitude/Longtitude Decimal Degree
					str = LatLong.ToString("N" + LatLongPrecission.ToString());
					break;
				default:
					//Latitude/Longtitude Degree Minute Second
					str = CalculationUtilities.DDtoDMS(LatLong, LatLongPrecission, LatLongFormat);
					break;
			}

			return str;
		}

		//Round station value to the current ambient setting
		internal static double RoundStation(double station)
		{
			// Rounds in decimal to avoid binary representation error; Math.Round on decimal rounds
			// halves to even by default, so 12.345 at precision 2 gives 12.34. Casting a NaN or
			// out-of-range double to decimal throws OverflowException.
			acbd.IAeccDatabase aeccRoadDB = Autodesk.Civil.Custom.Utilities.InitC3DCOM.AeccRoadDb;
			return (double)System.Math.Round((decimal)station, (int)aeccRoadDB.Settings.DrawingSettings.AmbientSettings.DistanceSettings.Precision.Value);
		}
	}
}
