using SellaVia.Common;
using SellaVia.Data;
using SellaVia.Measurement;
using ProFi.Contracts;
using ProFi.Project;
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Text.RegularExpressions;
using System.Threading;

namespace ProFi.FriLo.Services
{
    /// <summary>
    /// Enthält die Extension von ProFi für die Schnittstelle mit FriLo.
    /// </summary>
    class FriLoService : IFriLoService
	{
		#region Initialisierung

		public FriLoService()
		{

		}

        /// <summary>
        /// Anchored at the start and needs at least one digit before an optional fractional part.
        /// There is no exponent, so for "1e3" only "1" matches and "e3" is left in the line.
        /// </summary>
        string floatNumberPattern = @"^[-+]?[0-9]+(\.[0-9]+)?";
		/// <summary>
		/// Matches a leading word ending in "_B6", so a keyword repeated in front of a value can be
		/// stripped before the number is parsed.
		/// </summary>
		string idStringPattern = @"^\w*_B6";
		IApplicationService applicationService;

		public string Name
		{
			get
			{
				return GetType().Name;
			}
		}

		public void Init(string[] args)
		{
            // The file to import is the second argument. With fewer than two arguments this throws
            // IndexOutOfRangeException.
            m_fileName = args[1];
		}

		#endregion

		#region IService

		string m_fileName = string.Empty;

		ProFi.Project.HDBPosition position;

		ProFi.Contracts.IViewController viewController;

		public void Load()
		{
            viewController = applicationService.GetService<ProFi.Contracts.IViewController>();
			position = viewController.Model as ProFi.Project.HDBPosition;
			// Openings are cleared first because every HOLES_B6 line appends one, so a second
			// import would otherwise add to the old list.
			position.Geometry.OpeningsList.Clear ();
			// The view stays disabled while the position is filled in field by field, and is
			// enabled again only after the new model is assigned.
			viewController.Enabled = false;

			CultureInfo myCultureInfo = Thread.CurrentThread.CurrentCulture;
			Thread.CurrentThread.CurrentCulture = CultureInfo.InvariantCulture;

			try
			{
				LoadFriLo();
			}
			catch
			{
				Thread.CurrentThread.CurrentCulture = myCultureInfo;
				viewController.Enabled = true;
				viewController.Refresh();
				throw;
			}

			Thread.CurrentThread.CurrentCulture = myCultureInfo;

			// The view receives a clone as its new model, not the instance that was edited in
			// place during the import.
			position = position.Clone() as ProFi.Project.HDBPosition;

			viewController.Model = position;
			viewController.Enabled = true;
			viewController.Refresh();
		}

		public void OnApplicationServiceLoadFinished(IApplicationService sender)
		{
			this.applicationService = sender;
		}

		#endregion IService

		public void Dispose()
		{
		}

		#region READ

		/// <summary>
		/// Lädt den Inhalt der angegebenen Datei.
		/// </summary>
		private void LoadFriLo()
		{
			AsciiReadFile(m_fileName, null);
		}

		/// <summary>
		/// Liest den Inhalt der File und füllt die HDBPosition.
		/// </summary>
		/// <param name="fileName"></param>
		/// <param name="selectedCategories"></param>
		/// <returns></returns>
		private void AsciiReadFile(string fileName, List<string> selectedCategories)
		{
			string zeile;
			string zeilentyp;
			short numAussp = 0;
			int asciiVersion = -1;
			numAussp = 0;

			//Eine Zeile lesen - beginnend mit POS
			try
			{
                // Lines are handled in file order, and some handlers depend on earlier ones.
                // SYSTEM_B6 sets UnitCase and the edge transformation used by HOLES_B6 and
                // FILI_B6. MAT_B6 sets DesignCode, which BEM_B6 reads. AS1_B6 and AS3_B6 overwrite
                // the reinforcement input option set by MAT_B6.
                foreach (string line in File.ReadLines(fileName))
				{

                    // The two trailing spaces guarantee a space after the keyword, so IndexOf in
                    // ZeilentypASC finds one. They also lift a bare "POS" to the minimum length of
                    // 5.
                    zeile = line + "  ";
					// Strips the keyword off zeile, so each handler below receives only the value
					// part.
					zeilentyp = ZeilentypASC(ref zeile);
                    switch (zeilentyp)
                    {
                        case "POS":
                            // An empty or blank position name falls back to "1".
                            position.Text = string.IsNullOrWhiteSpace(zeile) ? "1" : zeile.TrimEnd(); //nur für Normalfall
                            break;

                        case "PRO":
                            applicationService.GetService<IDataElementService>().Root.Project.set_BP(0, zeile.TrimEnd());
                            break;

                        case "SYSTEM_B6":  //System und Geometrie 
                            // A null category list means every line type is imported. Otherwise
                            // only the listed keywords are read. A handler returning false aborts
                            // the whole import with an IOException.
                            if (selectedCategories == null || selectedCategories.Contains(zeilentyp))
                            {
                                if (!ASCIILesen_B6_Sys(ref zeile))
                                {
                                    throw new IOException("Error reading ASCII file. (" + zeilentyp + ")");
                                }
                            }
                            break;

                        case "MAT_B6":   //Material
                            if (selectedCategories == null || selectedCategories.Contains(zeilentyp))
                            {
                                if (!ASCIILesen_B6_Mat(ref zeile))
                                {
                                    throw new IOException("Error reading ASCII file. (" + zeilentyp + ")");
                                }
                            }
                            break;

                        case "LOAD_B6":
                            if (selectedCategories == null || selectedCategories.Contains(zeilentyp)) // Last
                            {
								if (!ASCIILesen_B6_Last(ref zeile))
								{
									throw new IOException("Error reading ASCII file. (" + zeilentyp + ")");
								}
                            }
                            break;

                        case "BEM_B6":
                            if (selectedCategories == null || selectedCategories.Contains(zeilentyp)) // Bemessung-FDS
                            {
                                if (!ASCIILesen_B6_BemCtrl(ref zeile))
                                {
                                    throw new IOException("Error reading ASCII file. (" + zeilentyp + ")");
                                }
                            }
                            break;

                        case "AS1_B6":
                            if (selectedCategories == null || selectedCategories.Contains(zeilentyp)) // Leist.-Bew.
                            {
								if (!ASCIILesen_B6_AS1(ref zeile))
								{
									throw new IOException("Error reading ASCII file. (" + zeilentyp + ")");
								}
                            }
                            break;

                        case "AS3_B6":
                            if (selectedCategories == null || selectedCategories.Contains(zeilentyp))  // Leist.-Bew. Stabstahl
                            {
								if (!ASCIILesen_B6_AS3(ref zeile))
								{
									throw new IOException("Error reading ASCII file. (" + zeilentyp + ")");
								}
                            }
                            break;

                        case "HOLES_B6":
                            if (selectedCategories == null || selectedCategories.Contains(zeilentyp)) //Aussparungen
                            {
                                if (!ASCIILesen_B6_Aussp(ref numAussp, ref zeile))
                                {
                                    throw new IOException("Error reading ASCII file. (" + zeilentyp + ")");
                                }
                            }
                            break;

                        case "VER":
                            if (selectedCategories == null || selectedCategories.Contains(zeilentyp))
                            {
                                if (!ASCIILesen_Version( ref zeile, ref asciiVersion))
                                {
                                    throw new IOException("Error reading ASCII file. (" + zeilentyp + ")");
                                }
                            }
                            break;

                        case "FILI_B6":
                            if (selectedCategories == null || selectedCategories.Contains(zeilentyp))
                            {
                                if (!ASCIILesen_FILI_B6(ref zeile))
                                {
                                    throw new IOException("Error reading ASCII file. (" + zeilentyp + ")");
                                }
                            }
                            break;

                        case "BETOND_B6":
                            if (selectedCategories == null || selectedCategories.Contains(zeilentyp))
                            {
                                if (!ASCIILesen_BETOND_B6(ref zeile))
                                {
                                    throw new IOException("Error reading ASCII file. (" + zeilentyp + ")");
                                }
                            }
                            break;

                        // Unknown keywords, comment lines and short lines come back as another or
                        // empty type and are ignored.
                        default:
							break;

					}

                }
			}
			catch (Exception)
			{
				// Fehler aufgetreten.
				throw;
			}

		} // Ende Ascii-File-Read-Methode

		/// <summary>
		/// Liest Zeile mit dem Schlüsselwort SYSTEM_B6
		/// </summary>
		/// <param name="zeile"></param>
		/// <returns></returns>
		private bool ASCIILesen_B6_Sys(ref string zeile)
		{
			// die Daten bereitstellen
			bool retValue = true;

			// Projekt bearbeiten
			position.Common.Product = ProFi.Contracts.EProduct.Pririra;

			//Fall und System
			position.Common.UnitCase = (int)Erster_WertASC(ref zeile);

			// The order of the first two values depends on the case. Case 8 stores the first value
			// in b and the second in a, while every other case reads a then b. Cases 8 and 9 also
			// turn off automatic influence width.
			switch (position.Common.UnitCase)
			{
				case 8: // Fall A8: Betontasche mit Gable
						// a und b verkehrtrum
					position.Geometry.Column.IsAutoInfluence = false;
					position.Geometry.Column.b.set_Value(Linear.cm, Erster_WertASC(ref zeile));   // b
					position.Geometry.Column.a.set_Value(Linear.cm, Erster_WertASC(ref zeile));   // a
					break;

				case 9: // Fall 9: Betontasche ohne Gable
						//Falls Einflussbreite über FriLo eingibt wird, dann vorgegebene Werte überschreiben
					position.Geometry.Column.IsAutoInfluence = false;
					position.Geometry.Column.a.set_Value(Linear.cm, Erster_WertASC(ref zeile));  // a
					position.Geometry.Column.b.set_Value(Linear.cm, Erster_WertASC(ref zeile));  // b
					break;

				default: // alle anderen Fälle:
						 // a und b normal
					position.Geometry.Column.a.set_Value(Linear.cm, Erster_WertASC(ref zeile));   // a
					position.Geometry.Column.b.set_Value(Linear.cm, Erster_WertASC(ref zeile)); // b
					break;
			}

			//Spannbeton Dicke und Cmin
			position.Geometry.Slab.h.set_Value(Linear.cm, Erster_WertASC(ref zeile));
			position.Geometry.Slab.dm.set_Value(Linear.cm, Erster_WertASC(ref zeile));

			//Scheibendimensionen
			position.Geometry.Column.c.set_Value(Linear.cm, Erster_WertASC(ref zeile));
			position.Geometry.Column.e.set_Value(Linear.cm, Erster_WertASC(ref zeile));

			// Maps the case to an orientation matrix whose translation is zero. (1,0,0,-1) mirrors
			// y, and (-1,0,0,1) mirrors x. Cases without an entry keep whatever transformation the
			// position already had.
			switch (position.Common.UnitCase)
			{
				case 1:
				case 5:
				case 10:
					//Transformationmatrix im Gebäudeschnitt für Fälle 1, 5 und 10
					position.Pririra.ColumnEdgeTransformation = new Matrix(1, 0, 0, 1, 0, 0);
					break;
				case 2:
				case 6: //Spiegelung horizontal auf x für Fälle 2 und 6
					position.Pririra.ColumnEdgeTransformation = new Matrix(1, 0, 0, -1, 0, 0);
					break;
				case 3:
					//Spiegelung vertikal auf y für Fall 3
					position.Pririra.ColumnEdgeTransformation = new Matrix(-1, 0, 0, 1, 0, 0);
					break;
				case 4:
				case 7:
				case 8:
					//Transformationmatrix im Gebäudeschnitt für Fälle 4, 7 und 8
					position.Pririra.ColumnEdgeTransformation = new Matrix(-1, 0, 0, -1, 0, 0);
					break;
				case 9:
					//Transformationmatrix im Gebäudeschnitt für Fall 9
					position.Pririra.ColumnEdgeTransformation = new Matrix(-1, 0, 0, 1, 0, 0);
					// Rotate prepends, so a point is rotated first and mirrored afterwards.
					// Together they swap the coordinates, e.g. (2, 5) becomes (5, 2), up to float
					// rounding.
					position.Pririra.ColumnEdgeTransformation.Rotate(90);
					break;
				default:
					break;
			}

			//ESC und YCV
			double esc = Erster_WertASC(ref zeile);
			double ycv = Erster_WertASC(ref zeile);

			//Deckenart Standard
			position.Geometry.Slab.SlabType = ProFi.Contracts.EnumDictionary.SlabTyp.Slab;
			return retValue;
		}

		private bool ASCIILesen_B6_Mat(ref string zeile)
		{
			int intja = 0;
			bool retValue = false;
			retValue = true;

			// Bestimmen, ob Stahlkarte mit ETA(D), ETAA, oder ETA dimensioniert wird.
			intja = (int)Erster_WertASC(ref zeile);   // Normenstandard
			// The first value is a numeric code mapped onto one of three design code strings. Any
			// code not listed falls back to "ETA". Later branches compare against these exact
			// strings.
			switch (intja)
			{
				case 1441: // ETAD
				case 1499:
				case 1522:
					position.Common.DesignCode = "ETAD";
					break;

				case 1200: // ETAA
				case 1402:
				case 1543:
					position.Common.DesignCode = "ETAA";
					break;

				default:  // ETA
					position.Common.DesignCode = "ETA";
					break;
			}
			// The design code service is updated only when the application service has been
			// provided.
			if (applicationService != null)
			{
				applicationService.GetService<ProFi.Contracts.IDesignCodeService>().SetCodeAsString(position.Common.DesignCode);
			}

			// Beton
			intja = (int)Erster_WertASC(ref zeile);
			// The concrete code is the characteristic cylinder strength. Any value not listed
			// becomes C20/25.
			switch (intja)
			{
				case 20:
					position.Geometry.Slab.Concrete = "C20/25";
					break;

				case 25:
					position.Geometry.Slab.Concrete = "C25/30";
					break;

				case 30:
					position.Geometry.Slab.Concrete = "C30/37";
					break;

				case 35:
					position.Geometry.Slab.Concrete = "C35/45";
					break;

				case 40:
					position.Geometry.Slab.Concrete = "C40/50";
					break;

				case 45:
					position.Geometry.Slab.Concrete = "C45/55";
					break;

				case 50:
					position.Geometry.Slab.Concrete = "C50/60";
					break;

				default:
					position.Geometry.Slab.Concrete = "C20/25";
					break;
			}

			// Stahlgüte
			if (position.Common.DesignCode == "ETAA")
			{
				intja = (int)Erster_WertASC(ref zeile);
				switch (intja)
				{
					case 4:
					case 5: // ETAA St500S(B)
						position.Pririra.YieldStrengthFyk.set_Value(Distributedload.N_mm2, 550);
						break;

					case 6: // ETAA St600S(B)
						position.Pririra.YieldStrengthFyk.set_Value(Distributedload.N_mm2, 600);
						break;

					default: // ETAA St500S(A)
						position.Pririra.YieldStrengthFyk.set_Value(Distributedload.N_mm2, 500);
						break;
				}
			}
			else
			{
				intja = (int)Erster_WertASC(ref zeile);
				switch (intja)
				{
					case 1: // Bst420 altes DIN
						position.Pririra.YieldStrengthFyk.set_Value(Distributedload.N_mm2, 420);
						break;

					case 4: // B500S(A)
						position.Pririra.YieldStrengthFyk.set_Value(Distributedload.N_mm2, 500);
						break;

					case 5: // B550S(B)
						position.Pririra.YieldStrengthFyk.set_Value(Distributedload.N_mm2, 550);
						break;

					case 6: // B600S(B) Tragmatte
						position.Pririra.YieldStrengthFyk.set_Value(Distributedload.N_mm2, 600);
						break;

					default: // B500S(A) Zuordnung wenn nicht bekannt
						position.Pririra.YieldStrengthFyk.set_Value(Distributedload.N_mm2, 500);
						break;
				}
			}

			// Bemessungseingabe
			intja = (int)Erster_WertASC(ref zeile);
			// Only code 1 selects area input. Every other value, including a missing one read as
			// 0, selects reinforcement ratios.
			switch (intja)
			{
				case 1:
					//Bemessungseingabe Stabstahl - a_sx und a_sy
					position.Geometry.Slab.ReinforcementInputOptionIndex = ProFi.Project.EInputOptionsReinforcement.Area;
					break;

				default:
					//Bemessungseingabe Bewehrungsgrade
					position.Geometry.Slab.ReinforcementInputOptionIndex = ProFi.Project.EInputOptionsReinforcement.Ratio;
					break;
			}
			return retValue;
		}

		/// <summary>
		/// Liest Zeile mit Lastdaten
		/// </summary>
		/// <param name="zeile"></param>
		/// <returns></returns>
		private bool ASCIILesen_B6_Last(ref string zeile)
		{
			bool retValue = true;
			double aLast = 0;
			double lLast = 0;
			double bLast = 0;       // not used
			double lFak = 0;
            double eslTeil = 0;     // not used
            double eslVorh = 0;      // not used
			bool innenLast = false;
            double mxo = 0;
			double myo = 0;

			// a_Last, l_Last, BLast, lFak, ESL_Teil, ESL_Vorh, Innenlast, Mxo, Myo
			aLast = Erster_WertASC(ref zeile);
			lLast = Erster_WertASC(ref zeile);
			bLast = Erster_WertASC(ref zeile);
			lFak = Erster_WertASC(ref zeile);
			eslTeil = Erster_WertASC(ref zeile);
			eslVorh = Erster_WertASC(ref zeile);
			// Only -1 marks an inner load. 0 and any other value give the normal perimeter.
			innenLast = (short)Erster_WertASC(ref zeile) == -1;	// Innenlast: 0: LK mittig; -1: Innenlast
            mxo = Erster_WertASC(ref zeile);		            // oberes Lastmoment max
			myo = Erster_WertASC(ref zeile);					// oberes Lastmoment min
			
			// The design shear force is the load times its factor, e.g. 200 × 1.35 = 270 kN.
			position.Loads.StaticLoad.VEd.set_Value(Pointload.kN, aLast * lFak);
			// The increase factor becomes a percentage, e.g. 1.15 gives 15 %.
			position.Loads.StaticLoad.LoadIncreasePercent = (lLast - 1) * 100;
			position.Loads.StaticLoad.CalcOptions.GetCalcOption<ProFi.Project.ETACalcOption>().InnerOptions = innenLast ? EC2CalcOption.InnerPerimeterOptions.DefaultLoadIncreaseFactor : EC2CalcOption.InnerPerimeterOptions.InputLoadIncreaseFactor;
			// The moments are taken as kNcm.
			position.Loads.StaticLoad.set_Mx(PointMoment.kNcm, mxo); 	       
            position.Loads.StaticLoad.set_M_Y(PointMoment.kNcm, myo);      

			return retValue;
		}


		/// <summary>
		/// Liest Zeile mit Daten für BemCtrl-FDS
		/// </summary>
		/// <param name="zeile"></param>
		/// <returns></returns>
		private bool ASCIILesen_B6_BemCtrl(ref string zeile)
		{
			bool retValue = true;
			double val;

			int intja;


			// sechs nicht verwendete Werte
			val = Erster_WertASC(ref zeile);
			val = Erster_WertASC(ref zeile);
			val = Erster_WertASC(ref zeile);
			val = Erster_WertASC(ref zeile);
			val = Erster_WertASC(ref zeile);
			val = Erster_WertASC(ref zeile);

			// Stahlgüte
			intja = (int)Erster_WertASC(ref zeile);

			// zwei nicht verwendete Werte
			val = Erster_WertASC(ref zeile);
			val = Erster_WertASC(ref zeile);


			if (position.Common.DesignCode == "ETAA")
			{
				switch (intja)
				{
					case 4:
					case 5: // ETAA St500S(B)
						position.Pririra.YieldStrengthFykFDBII.set_Value(Distributedload.N_mm2, 550);
						break;

					case 6: // ETAA St600S(B)
						position.Pririra.YieldStrengthFykFDBII.set_Value(Distributedload.N_mm2, 600);
						break;

					default: // ETAA St500S(A)
						position.Pririra.YieldStrengthFykFDBII.set_Value(Distributedload.N_mm2, 500);
						break;
				}
			}
			else
			{
				switch (intja)
				{
					case 1: // Bst420 altes DIN
						position.Pririra.YieldStrengthFykFDBII.set_Value(Distributedload.N_mm2, 420);
						break;

					case 4: // B500S(A)
						position.Pririra.YieldStrengthFykFDBII.set_Value(Distributedload.N_mm2, 500);
						break;

					case 5: // B550S(B)
						position.Pririra.YieldStrengthFykFDBII.set_Value(Distributedload.N_mm2, 550);
						break;

					case 6: // B600S(B) Tragmatte
						position.Pririra.YieldStrengthFykFDBII.set_Value(Distributedload.N_mm2, 600);
						break;

					default: // B500S(A) Zuordnung wenn nicht bekannt
						position.Pririra.YieldStrengthFykFDBII.set_Value(Distributedload.N_mm2, 500);
						break;
				}
			}


			return retValue;
		}

		/// <summary>
		/// Liest Zeile mit Daten für Leistungsbewertung AS
		/// </summary>
		/// <param name="zeile"></param>
		/// <returns></returns>
		private bool ASCIILesen_B6_AS1(ref string zeile)
		{
			bool retValue = false;
			retValue = true;

			int intja;
			double dch;     // Höhe des Deckenfeldes

			double rho;

			double asx;
			double asy;


			intja = (int)Erster_WertASC(ref zeile);
			dch = Erster_WertASC(ref zeile);
			rho = Erster_WertASC(ref zeile);        //Bewehrungsgrad
			asx = Erster_WertASC(ref zeile);		// AS x [cm2]
			asy = Erster_WertASC(ref zeile);        // AS y [cm2]

			// The non-short-circuit | evaluates every comparison. Any negative value makes the
			// caller raise an IOException.
			if (intja < 0 | dch < 0 | rho < 0 | asx < 0 | asy < 0)
			{
				retValue = false;
				return retValue;
			}


			//Bemessungseingabe
			if (intja == 1)
			{
				position.Geometry.Slab.ReinforcementInputOptionIndex = ProFi.Project.EInputOptionsReinforcement.Area;

			}
			else
			{
				position.Geometry.Slab.ReinforcementInputOptionIndex = ProFi.Project.EInputOptionsReinforcement.Ratio;
			}


			//Bewehrungsflächen bzw. Bewehrungsgrad einlesen
			if (intja == 1)
			{
				//Flächen vorhanden
                reinfArea reinfArea = position.Geometry.Slab.RhoProvider as reinfArea;
				// The area is related to the thickness, e.g. 5 cm² with dch 20 gives 25. A dch of
				// 0 yields infinity instead of an exception.
				reinfArea.set_asX(Surface.cm2, asx * 100.0 / dch);
				reinfArea.set_asY(Surface.cm2, asy * 100.0 / dch);
			}
			else
			{
                rhoSimple rhoSimple = position.Geometry.Slab.RhoProvider as rhoSimple;
				rhoSimple.Rho = rho;
			}

			return retValue;
		}

		/// <summary>
		/// Liest Zeile mit Daten für Leistungsbewertung AS Stabstahl
		/// </summary>
		/// <param name="zeile"></param>
		/// <returns></returns>
		private bool ASCIILesen_B6_AS3(ref string zeile) 
        {
			// B0, Amax, Afr, slx, slx, ESL1, ESL2, slxk, slyk, szlxk, szlyk
			bool retValue = false;
            retValue = true;

			int intja; // Stabstahlart
			double dch;     // Höhe des Deckenfeldes

			double stabx;
			double staby;

			double distx;
			double disty;
			double si_sig_x;
			double si_sig_y;

			intja = (int)Erster_WertASC(ref zeile);
			dch = Erster_WertASC(ref zeile);      //Dicke
			Erster_WertASC(ref zeile);      // Amax
			stabx = Erster_WertASC(ref zeile);      //Stabdurchmesser X
			staby = Erster_WertASC(ref zeile);		// Stabdurchmesser Y
			si_sig_x = Erster_WertASC(ref zeile);
			si_sig_y = Erster_WertASC(ref zeile);
			distx = Erster_WertASC(ref zeile);      //Stababstand X
			disty = Erster_WertASC(ref zeile);		// Stababstand Y
			Erster_WertASC(ref zeile);
			Erster_WertASC(ref zeile);

			// Only bar type 3 is accepted. Any other type or a negative size or spacing makes the
			// caller raise an IOException.
			if (!(intja == 3) | stabx < 0 | staby < 0 | distx < 0 | disty < 0)
			{
				retValue = false;
				return retValue;
			}

			//Bemessungseingabe Stabstahl - Ø/a
			position.Geometry.Slab.ReinforcementInputOptionIndex = Project.EInputOptionsReinforcement.BarDistanceAndDiameter;

			//Stabdurchmesser und Stababstände einlesen
			BarDistanceAndDiameter bardistanceanddiameter = position.Geometry.Slab.RhoProvider as BarDistanceAndDiameter;
			// Diameters are in mm and spacings in cm.
			bardistanceanddiameter[Linear.mm] = stabx;
			bardistanceanddiameter.set_DiameterY(Linear.mm, staby);
			bardistanceanddiameter.set_BarDistanceX(Linear.cm, distx);
			bardistanceanddiameter.set_BarDistanceY(Linear.cm, disty);

			return retValue;
		}


		/// <summary>
		/// Liest Zeile mit Daten für Aussparungen
		/// </summary>
		/// <param name="numAussp"></param>
		/// <param name="zeile"></param>
		/// <returns></returns>
		private bool ASCIILesen_B6_Aussp(ref short numAussp, ref string zeile)
		{
			// Liest Zeile mit Daten für rechteckige Aussparungen.
			bool retValue = false;
			retValue = true;
			// Counts the opening lines read during this import. The count is carried across calls
			// by the caller.
			numAussp = (short)(numAussp + 1);

			// neues Aussparungsobjekt erzeugen, mit Werten aus ASC-Zeile füllen und in Liste einfügen
			Opening aussparung = new Opening();
            aussparung[Linear.cm] = Erster_WertASC(ref zeile);
            aussparung.set_ys(Linear.cm, Erster_WertASC(ref zeile));
            aussparung.set_dx(Linear.cm, Erster_WertASC(ref zeile));
            aussparung.set_dy(Linear.cm, Erster_WertASC(ref zeile));
			// The opening is added before it is transformed, and the list holds the same object
			// that is changed below.
			position.Geometry.OpeningsList.Add(aussparung);

			// Origin position.Pririra.ColumnEdgeTransformation
			if (!position.Pririra.ColumnEdgeTransformation.IsIdentity)
			{
				// Koordinaten der Aussparung muss auch mittransformiert werden
				PointF[] ary = new PointF[2];
				ary[0].X = (float)aussparung[Linear.cm];
				ary[0].Y = (float)aussparung.get_ys(Linear.cm);
				// The size is passed through the matrix as a point. With zero translation only
				// signs and axes change, and Abs turns the mirrored sizes back into positive
				// extents.
				ary[1].X = (float)aussparung.get_dx(Linear.cm);
				ary[1].Y = (float)aussparung.get_dy(Linear.cm);

				// Tranformieren
				position.Pririra.ColumnEdgeTransformation.TransformPoints(ary);
                // Rounding to 3 decimals removes float noise from the matrix, e.g. a rotated value
                // of 1E-06 becomes 0.
                aussparung[Linear.cm] = Math.Round(ary[0].X, 3);
                aussparung.set_ys(Linear.cm, Math.Round(ary[0].Y, 3));
                // The size is rewritten only when dy is above 0.001. Otherwise the untransformed
                // dx and dy remain.
                if (aussparung.get_dy(Linear.cm) > 0.001)
                    {
                    aussparung.set_dx(Linear.cm, Math.Round(Math.Abs(ary[1].X), 3));
                    aussparung.set_dy(Linear.cm, Math.Round(Math.Abs(ary[1].Y), 3));
                    }
			}

			return retValue;
		}

		/// <summary>
		/// Liest Zeile mit Daten für Versioninformation
		/// </summary>
		/// <param name="zeile"></param>
		/// <param name="asciiVersion"></param>
		/// <returns></returns>
		private bool ASCIILesen_Version(ref string zeile, ref int asciiVersion)
		{
			// Liest Zeile mit Daten für Versioninformation
			bool retValue = false;
			retValue = true;

			asciiVersion = (int)Erster_WertASC(ref zeile);
			// A missing or non-numeric version parses as 0 and is rejected like a negative one.
			if (asciiVersion <= 0)
			{
				retValue = false;
				return retValue;
			}

			return retValue;
		}

		/// <summary>
		/// Liest Zeile mit Daten für Pririra
		/// </summary>
		/// <param name="zeile"></param>
		/// <returns></returns>
		private bool ASCIILesen_FILI_B6(ref string zeile)
		{
			// die Daten bereitstellen
			bool retValue = true;
            // Arrangement codes 0 to 2 map to a strategy. Any other code falls back to
            // Standard.
            Func<int, EArrangementStrategy> convertArrangement = (value) =>
            {
                switch (value)
                {
                    case 0: return EArrangementStrategy.Standard;
                    case 1: return EArrangementStrategy.Simple075d;
                    case 2: return EArrangementStrategy.Crosswise;
                    default: return EArrangementStrategy.Standard;
                }
            };
            // Length codes 1/2/3 give 400/600/800 mm. Any other code gives 800.
            Func<int, double> convertSpacing = (value) =>
            {
                switch (value)
                {
                    case 1: return 400;
                    case 2: return 600;
                    case 3: return 800;
                    default: return 800;
                }
            };

            // Fachwerkträgerdaten	
            int intja = (int)Erster_WertASC(ref zeile);
			int eAuflager = (int)Erster_WertASC(ref zeile);
			int eMinGi = (int)Erster_WertASC(ref zeile);
			int eMaxGi = (int)Erster_WertASC(ref zeile);
			int spannrichtung = (int)Erster_WertASC(ref zeile);

			// Auflager und Form
			if (position.Common.UnitCase == 9)
			{
				position.Pririra.DirectionOfFDB = intja == 0 ? ELatticeGirderDirection.Vertical : ELatticeGirderDirection.Horizontal;
			}
			else
			{
				position.Pririra.DirectionOfFDB = intja == 0 ? ELatticeGirderDirection.Horizontal : ELatticeGirderDirection.Vertical;
            }

			// eAuflager
			position.Pririra.ArrangementStrategy = convertArrangement.Invoke(eAuflager);

			// eMinGi, eMaxGi  1 = 400mm, 2 = 600mm, 3 = 800mm,
			position.Pririra.MinLatticeGirderLength.set_Value(SellaVia.Measurement.Linear.mm, convertSpacing.Invoke(eMinGi));
            position.Pririra.MaxLatticeGirderLength.set_Value(SellaVia.Measurement.Linear.mm, convertSpacing.Invoke(eMaxGi));

            // spannrichtung, 0 => x, 1 => y
            position.Pririra.DirectionOfLoad = spannrichtung == 0 ? EDirectionOfLoad.Compression : EDirectionOfLoad.Tension;

            return retValue;
		}


        /// <summary>
        /// Liest Zeile mit Daten für die Betondeckung
        /// </summary>
        /// <param name="zeile"></param>
        /// <returns></returns>
        private bool ASCIILesen_BETOND_B6(ref string zeile)
		{
			// die Daten bereitstellen
			bool retValue = true;


			// Betondeckung
			double co = Erster_WertASC(ref zeile);
			double cu = Erster_WertASC(ref zeile);

			// Top and bottom cover are in cm.
			position.Geometry.Slab.Co.set_Value(Linear.cm, co);
			position.Geometry.Slab.Cu.set_Value(Linear.cm, cu);

			return retValue;
		}

		#endregion

		#region Methoden
		/// <summary>
		/// Liest Zeilentyp.
		/// </summary>
		/// <param name="zeile"></param>
		/// <returns></returns>
		private string ZeilentypASC(ref string zeile)
		{
			// Leerzeichen beseitigen
			string vergleich = null;
			vergleich = "";

			// Lines shorter than 5 characters, including the two spaces of padding, are treated as
			// having no type.
			if (zeile.Length < 5)
			{
				return vergleich; // Zeile ist zu kurz
			}
			zeile = zeile.TrimStart();
			// Lines starting with '@' are comments.
			if ((zeile.Length == 0 || zeile[0] == '@'))
			{
				return vergleich; // Zeile ist leer
			}

			// Kommatas in der Datenzeile ersetzen.
			zeile = zeile.Replace(",", " ");

			// den ersten Wert als Zeilentyp verwenden
			int p = zeile.IndexOf(" ");

			// Requires a space in the line, which the caller's padding guarantees.
			vergleich = zeile.Substring(0, p);
			zeile = zeile.Substring(p);
			zeile = zeile.TrimStart();
			return vergleich;
		} // ZeilentypASC

		/// <summary>
		/// Liest den ersten Zahlenwert der Zeile.
		/// </summary>
		/// <param name="zeile"></param>
		/// <returns></returns>
		private double Erster_WertASC(ref string zeile)
		{
			// Liefert den ersten Wert der Zeile zurück.
			double ASC_wert = 0;

			// Consumes one number from the front of zeile and returns it. Nothing is consumed when
			// no number is found, so the result is 0 and the following calls see the same text.
			// Example: "12.5 30" returns 12.5 and leaves "30".
			zeile = zeile.TrimStart();
			ASC_wert = 0;
			// A quoted text returns 0 without consuming it, so every later value on the line also
			// reads as 0.
			if (zeile.Length > 0 && zeile[0] == '\'')
			{
				// ist ein zusätzlicher Text
				return ASC_wert;
			}

			System.Text.RegularExpressions.Match m = System.Text.RegularExpressions.Regex.Match(zeile, idStringPattern);
			if (m.Success)
			{
				// A leading "..._B6" token is dropped before the number is read.
				zeile = System.Text.RegularExpressions.Regex.Replace(zeile, idStringPattern, String.Empty);
				zeile = zeile.TrimStart();
			}

			m = System.Text.RegularExpressions.Regex.Match(zeile, floatNumberPattern);
			if (m.Success)
			{
				zeile = zeile.Substring(m.Value.Length);
				zeile = zeile.TrimStart();
				return Convert.ToDouble(m.Value);
			}
			return ASC_wert;

		} // Erster_WertASC
		#endregion

	}
}
