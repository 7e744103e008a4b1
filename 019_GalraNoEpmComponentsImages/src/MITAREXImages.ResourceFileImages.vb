' Maps a pair of text keys, a source group and an image ID, to one image from the compiled
' resources, so toolbar and screen code can ask for pictures by name instead of by enum member.
' The shared function uppercases the group and picks an inner Select for that group. It then
' uppercases the ID and returns whatever LoadImageIcon or LoadImageBitmap gives for the matching
' IconType or BitmapType member. Only the TRANSACTIONS group reads the sub-group argument, which
' adds a third level of selection; every other group ignores it. For many MAIN keys and one
' TRANSACTIONS key, UseLowResImage picks between two resource members at the moment of the call,
' and any combination that matches no case yields Nothing.
Option Strict Off
Option Explicit On

Imports GalraNo.Shared.SysInfo
Imports System.Runtime.InteropServices
Imports System.Windows.Forms
Imports System.Drawing

Partial Public Class MITAREXImages

#Region " Resource filesInterface "
	''' <summary>
	''' Description:
	'''  This function will return an interface from the compiled resource files
	''' for the given SourceGroup and SubGroup and imageID passed in.
	''' </summary>
	Public Shared Function GetImageFromResourceFile(ByVal sSourceGroup As String, ByVal sSubGroup As String, ByVal sImageID As String) As Image

		'Initialize object data
		Dim rImage As Image = Nothing

		' Matching compares exact uppercase text, so letter case does not matter but spelling and
		' spacing do. The group is trimmed before comparison. The image ID is trimmed only inside
		' SHARED; every other group compares UCase(sImageID) untrimmed, so "preview enabled " with
		' a trailing space matches nothing there. One image ID can mean different images in
		' different groups: REFRESH ENABLED gives RefreshEnabled under SHARED but
		' RefreshMailEnabled under MAILBOX, so the group decides the result.
		Select Case UCase(Trim(sSourceGroup))
			' SHARED holds the general toolbar keys. Most follow the NAME ENABLED / NAME DISABLED
			' pattern, but several further down, such as WAITLIST, TASKS or PRINT, carry no state
			' suffix and are separate entries.
			Case "SHARED"
				' Because of the Trim here, " close enabled " still resolves to CloseEnabled in
				' this group, unlike in the groups below.
				Select Case UCase(Trim(sImageID))
					Case "CLOSE ENABLED" : Return LoadImageIcon(IconType.CloseEnabled)
					Case "CLOSE DISABLED" : Return LoadImageIcon(IconType.CloseDisabled)
					Case "NOTEPAD ENABLED" : Return LoadImageIcon(IconType.NotePad)
					Case "COPY ENABLED" : Return LoadImageIcon(IconType.BTNSmallToolCopy)
					Case "COPY DISABLED" : Return LoadImageIcon(IconType.CopyDisabled)
					Case "CUT ENABLED" : Return LoadImageIcon(IconType.BTNSmallToolCut)
					Case "CUT DISABLED" : Return LoadImageIcon(IconType.CutDisabled)
					Case "DELETE ENABLED" : Return LoadImageIcon(IconType.DeleteEnabled)
					Case "UNDELETE ENABLED" : Return LoadImageIcon(IconType.UnDeleteEnabled)
					Case "DELETE DISABLED" : Return LoadImageIcon(IconType.DeleteDisabled)
					Case "FONT ENABLED" : Return LoadImageIcon(IconType.BTNSmallToolLblFont)
					Case "HELP ENABLED" : Return LoadImageIcon(IconType.HelpEnabled)
					Case "OPEN ENABLED" : Return LoadImageIcon(IconType.OpenEnabled)
					Case "PASTE ENABLED" : Return LoadImageIcon(IconType.BTNSmallToolPaste)
					Case "PASTE DISABLED" : Return LoadImageIcon(IconType.PasteDisabled)
					Case "PRINT ENABLED" : Return LoadImageIcon(IconType.PrintEnabled)
					Case "PRINT DISABLED" : Return LoadImageIcon(IconType.PrintDisabled)
					Case "PRINT ALL ENABLED" : Return LoadImageIcon(IconType.PrintAllEnabled)
					' The disabled member here is spelled PrintAllDisable; new keys must name enum
					' members exactly as they are declared, not by the pattern of their
					' neighbours.
					Case "PRINT ALL DISABLED" : Return LoadImageIcon(IconType.PrintAllDisable)
					Case "PRINT PRE FIRST ENABLED" : Return LoadImageIcon(IconType.PrintPFirstEnabled)
					Case "PRINT PRE PREV ENABLED" : Return LoadImageIcon(IconType.PrintPPrevEnabled)
					Case "PRINT PRE NEXT ENABLED" : Return LoadImageIcon(IconType.PrintPNextEnabled)
					Case "PRINT PRE LAST ENABLED" : Return LoadImageIcon(IconType.PrintPLastEnabled)
					Case "PRINT PRE FIRST DISABLED" : Return LoadImageIcon(IconType.PrintPFirstDisabled)
					Case "PRINT PRE PREV DISABLED" : Return LoadImageIcon(IconType.PrintPPrevDisabled)
					Case "PRINT PRE NEXT DISABLED" : Return LoadImageIcon(IconType.PrintPNextDisabled)
					Case "PRINT PRE LAST DISABLED" : Return LoadImageIcon(IconType.PrintPLastDisabled)
					Case "PROPERTIES ENABLED" : Return LoadImageIcon(IconType.BTNSmallToolLblProperties)
					Case "REFRESH ENABLED" : Return LoadImageIcon(IconType.RefreshEnabled)
					Case "REPORT EXPORT EXCEL" : Return LoadImageIcon(IconType.ReportExportExcel)
					Case "REPORT EXPORT HTML" : Return LoadImageIcon(IconType.ReportExportHTML)
					Case "REPORT EXPORT ASCII" : Return LoadImageIcon(IconType.ReportExportASCII)
					Case "RESET ENABLED" : Return LoadImageIcon(IconType.ResetEnabled)
					Case "RESET DISABLED" : Return LoadImageIcon(IconType.ResetDisabled)
					' The enum member, not the key text, decides which resource is drawn; this key
					' resolves to LeafSmall.
					Case "THUMB TACK ENABLED" : Return LoadImageIcon(IconType.LeafSmall)
					' UNLINK ENABLED and UNLINK DISABLED reuse the members returned for COPY
					' ENABLED and COPY DISABLED, so both pairs of buttons show identical pictures;
					' giving unlink its own picture means changing only these two lines.
					Case "UNLINK ENABLED" : Return LoadImageIcon(IconType.BTNSmallToolCopy)
					Case "UNLINK DISABLED" : Return LoadImageIcon(IconType.CopyDisabled)
					' The enabled and disabled SELECT keys map to members with unrelated names,
					' Drag and SelectDisabled, so the pair is not linked by naming.
					Case "SELECT ENABLED" : Return LoadImageIcon(IconType.Drag)
					Case "ZOOM ENABLED" : Return LoadImageIcon(IconType.ZoomRect)
					Case "SIGNATURE ENABLED" : Return LoadImageIcon(IconType.SignatureMode)
					Case "PAINT BRUSH DISABLED" : Return LoadImageIcon(IconType.PaintBrushDisabled)
					Case "SELECT DISABLED" : Return LoadImageIcon(IconType.SelectDisabled)
					' PaintRoller is also returned for REPAINT SCREEN in the TRANSACTIONS toolbar;
					' changing the member here does not affect that key.
					Case "PAINT BRUSH ENABLED" : Return LoadImageIcon(IconType.PaintRoller)
					Case "LINK DISABLED" : Return LoadImageIcon(IconType.LinkDisabled)
					Case "LINK ENABLED" : Return LoadImageIcon(IconType.SmallLink)
					Case "SAVE ENABLED" : Return LoadImageIcon(IconType.BTNSmallToolLblSave)
					Case "SEARCH ENABLED" : Return LoadImageIcon(IconType.SearchEnabled)

					' These keys have no state variants: a request for "WAITLIST DISABLED" matches
					' no case and ends with Nothing.
					Case "WAITLIST" : Return LoadImageIcon(IconType.WaitlistToolbar)
					Case "APPTDETAIL" : Return LoadImageIcon(IconType.ApptDetail)

					' Colon form and multi-line form behave the same; each Case still returns at
					' once, so only the first matching key runs.
					Case "UNDO ENABLED"
						Return LoadImageIcon(IconType.UndoEnabled)
					Case "UNDO DISABLED"
						Return LoadImageIcon(IconType.UndoDisabled)

					' The enabled key has no suffix while the disabled one does, and both resolve
					' to members ending in New.
					Case "TASKS"
						Return LoadImageIcon(IconType.TasksToolbarNew)
					Case "TASKS DISABLED"
						Return LoadImageIcon(IconType.TasksToolbarDisabledNew)
					Case "QUICK PRINT"
						Return LoadImageIcon(IconType.QuickPrint)
					Case "PAGE SETUP"
						Return LoadImageIcon(IconType.PageSetup)
					' Select Case compares whole strings, so PRINT, PRINT ENABLED and PRINT ALL
					' ENABLED are three distinct keys, each with its own member.
					Case "PRINT"
						Return LoadImageIcon(IconType.Print)

					' Only FORM TEMPLATES and LABEL TEMPLATES have disabled keys; LETTERS has none
					' here, so "LETTERS DISABLED" returns Nothing.
					Case "FORM TEMPLATES"
						Return LoadImageIcon(IconType.FormTemplateEnabled)
					Case "LABEL TEMPLATES"
						Return LoadImageIcon(IconType.LabelTemplateEnabled)
					Case "LETTERS"
						Return LoadImageIcon(IconType.LettersEnabled)
					Case "FORM TEMPLATES DISABLED"
						Return LoadImageIcon(IconType.FormTemplateDisabled)
					Case "LABEL TEMPLATES DISABLED"
						Return LoadImageIcon(IconType.LabelTemplateDisabled)

					' SNAPSHOT TOOLBAR and SNAPSHOT are separate keys with separate members; the
					' shorter key does not match the longer one.
					Case "SNAPSHOT TOOLBAR"
						Return LoadImageIcon(IconType.SnapshotToolBar)
					Case "SNAPSHOT"
						Return LoadImageIcon(IconType.Snapshot)

					' The anesthesia report keys are the only SHARED entries that put the subject
					' after a prefix; they must be passed exactly as written.
					Case "ANES PRINT RPT ENABLED"
						Return LoadImageIcon(IconType.AnesEnabledPrintRpt)
					Case "ANES PRINT RPT DISABLED"
						Return LoadImageIcon(IconType.AnesDisabledPrintRpt)

					Case "REPORT AS MY LIST"
						Return LoadImageIcon(IconType.ReportAsMyList)

					' Both recall plan keys have no ENABLED or DISABLED suffix.
					Case "NEW RECALL PLAN"
						Return LoadImageIcon(IconType.NewRecallPlan)
					Case "STOP RECALL PLAN"
						Return LoadImageIcon(IconType.StopRecallPlan)

				End Select

			' DASHBOARD answers only CONFIGURATION; every other ID in this group falls through to
			' the final return of Nothing.
			Case "DASHBOARD"
				' From this group on the ID is uppercased but not trimmed, so surrounding spaces
				' prevent a match.
				Select Case UCase(sImageID)
					Case "CONFIGURATION"
						Return LoadImageIcon(IconType.Cogs)
				End Select


			' The group key contains a slash with no spaces; the outer Trim removes only outer
			' spaces, so "FORM / LABEL DESIGNER" matches nothing.
			Case "FORM/LABEL DESIGNER"
				Select Case UCase(sImageID)
					' PREVIEW ENABLED here gives BTNSmallToolLblPreview, while the same ID under
					' REPORT DESIGNER gives RptPreviewEnabled.
					Case "BARCODE ENABLED"
						Return LoadImageIcon(IconType.BTNSmallToolLblBarcode)
					Case "DATA FIELD ENABLED"
						Return LoadImageIcon(IconType.BTNSmallToolLblData)
					Case "PREVIEW ENABLED"
						Return LoadImageIcon(IconType.BTNSmallToolLblPreview)
					Case "SORTING ENABLED"
						Return LoadImageIcon(IconType.ToolSorting)
				End Select

			' DETAIL VIEW has only an enabled key; import, export and image view have both states.
			Case "IMAGE EXPLORER"
				Select Case UCase(sImageID)
					Case "IMPORT ENABLED" : Return LoadImageIcon(IconType.BTNSmallToolImgImport)
					Case "IMPORT DISABLED" : Return LoadImageIcon(IconType.ImportDisabled)
					Case "EXPORT ENABLED" : Return LoadImageIcon(IconType.BTNSmallToolImgExport)
					Case "EXPORT DISABLED" : Return LoadImageIcon(IconType.ExportDisabled)
					Case "DETAIL VIEW ENABLED" : Return LoadImageIcon(IconType.BTNSmallToolImgDetailView)
					Case "IMAGE VIEW ENABLED" : Return LoadImageIcon(IconType.BTNSmallToolImgView)
					Case "IMAGE VIEW DISABLED" : Return LoadImageIcon(IconType.ImageViewDisabled)
				End Select

			' SEND ENABLED here gives SendEnabled at any resolution, whereas the same ID under
			' MAIN consults UseLowResImage and returns SendLee or SendLee95.
			Case "MAIL EDITOR"
				Select Case UCase(sImageID)
					Case "ADDRESS ENABLED" : Return LoadImageIcon(IconType.AddressEnabled)
					Case "ATTACH ENABLED" : Return LoadImageIcon(IconType.AttachEnabled)
					Case "ATTACH DISABLED" : Return LoadImageIcon(IconType.AttachDisabled)
					Case "FORWARD ENABLED" : Return LoadImageIcon(IconType.ForwardEnabled)
					Case "REPLY ALL ENABLED" : Return LoadImageIcon(IconType.ReplyAllEnabled)
					Case "REPLY SENDER ENABLED" : Return LoadImageIcon(IconType.ReplySndrEnabled)
					Case "SEND ENABLED" : Return LoadImageIcon(IconType.SendEnabled)
				End Select

			' REFRESH ENABLED in this group returns RefreshMailEnabled, not the SHARED
			' RefreshEnabled member.
			Case "MAILBOX"
				Select Case UCase(sImageID)
					Case "NEW MAIL ENABLED"
						Return LoadImageIcon(IconType.NewMailEnabled)
					Case "REFRESH ENABLED"
						Return LoadImageIcon(IconType.RefreshMailEnabled)
					Case "DIST LIST"
						Return LoadImageIcon(IconType.DistListTool)
				End Select

			' Keys in this group mix state pairs, single enabled keys and one-word identifiers;
			' each must be passed exactly as listed.
			Case "ICS"
				Select Case UCase(sImageID)
					Case "ICS IMAGE ENABLED"
						Return LoadImageIcon(IconType.ICSImage)
					Case "ICS IMAGE DISABLED"
						Return LoadImageIcon(IconType.ICSImageDisabled)
					Case "BATCH FILE ENABLED"
						Return LoadImageIcon(IconType.ICSBatchFile)
					Case "SCAN FILE ENABLED"
						Return LoadImageIcon(IconType.ICSScanFile)
					Case "BATCH SCAN ENABLED"
						Return LoadImageIcon(IconType.ICSBatchScan)
					Case "SEARCH DOC ENABLED"
						Return LoadImageIcon(IconType.ICSSearchDoc)
					' ICSBATCH and ICSCUSTOMCHART are one-word keys, so "ICS BATCH" or "ICS CUSTOM
					' CHART" return Nothing.
					Case "ICSBATCH"
						Return LoadImageIcon(IconType.ICSBatch)
					Case "VIEWER ENABLED"
						Return LoadImageIcon(IconType.ICSViewer)
					Case "GRAY SCALE ENABLED"
						Return LoadImageIcon(IconType.ICSGrayScale)
					Case "GRAY SCALE DISABLED"
						Return LoadImageIcon(IconType.ICSGrayScaleDisabled)
					Case "ZOOM IN ENABLED"
						Return LoadImageIcon(IconType.ICSZoomIn)
					Case "ANNOTATION1 ENABLED"
						Return LoadImageIcon(IconType.ICSAnnotation1)
					Case "ICSCUSTOMCHART"
						Return LoadImageIcon(IconType.ICSCustomChart)
					Case "DESPECKLE ENABLED"
						Return LoadImageIcon(IconType.ICSDespeckle)
					Case "DESPECKLE DISABLED"
						Return LoadImageIcon(IconType.ICSDespeckleDisabled)
					Case "ANNOTATION2 ENABLED"
						Return LoadImageIcon(IconType.ICSAnnotation2)
					Case "ANNOTATION PEN DISABLED"
						Return LoadImageIcon(IconType.ICSAnnotationPenDisabled)
					Case "LAUNCH EMR"
						Return LoadImageIcon(IconType.ICSLaunchEMR)
					Case "PIN PUSHED"
						Return LoadImageIcon(IconType.ICSPinPushed)
					Case "PIN NOT PUSHED"
						Return LoadImageIcon(IconType.ICSPinNotPushed)
					Case "MOVE PAGE TO ENABLED"
						Return LoadImageIcon(IconType.ICSMovePageTo)
					Case "EXPORT DOCUMENT ENABLED"
						Return LoadImageIcon(IconType.ICSExportDocument)
					' The disabled key returns the same ICSExportDocument member as the enabled
					' key, so both states show the same picture.
					Case "EXPORT DOCUMENT DISABLED"
						Return LoadImageIcon(IconType.ICSExportDocument)
					Case "FIRST UNFILED PAGE ENABLED"
						Return LoadImageIcon(IconType.ICSFirstUnfiled)
					Case "APPEND PAGE ENABLED"
						Return LoadImageIcon(IconType.ICSAppendPage)
					Case "FIRST UNFILED PAGE DISABLED"
						Return LoadImageIcon(IconType.ICSFirstUnfiledDisabled)
					Case "APPEND PAGE DISABLED"
						Return LoadImageIcon(IconType.ICSAppendPageDisabled)
					Case "HIDE PAGE ENABLED"
						Return LoadImageIcon(IconType.ICSHidePage)
					Case "HIDE PAGE DISABLED"
						Return LoadImageIcon(IconType.ICSHidePageDisabled)
					Case "GAMMA ENABLED"
						Return LoadImageIcon(IconType.ICSGammaButton)
					Case "TO DO ENABLED"
						Return LoadImageIcon(IconType.ICSToDoEnabled)
					Case "TO DO DISABLED"
						Return LoadImageIcon(IconType.ICSToDoDisabled)
					Case "NEW NOTE ENABLED"
						Return LoadImageIcon(IconType.ICSNewNote)
					Case "OCR ENABLED"
						Return LoadImageIcon(IconType.ICSOCREnabled)
					Case "OCR DISABLED"
						Return LoadImageIcon(IconType.ICSOCRDisabled)
					Case "ZOOM OUT ENABLED"
						Return LoadImageIcon(IconType.ICSZoomOut)
					Case "ANNOTATE ENABLED"
						Return LoadImageIcon(IconType.ICSAnnotate)
					Case "ANNOTATE DISABLED"
						Return LoadImageIcon(IconType.ICSAnnotateDisabled)
					Case "PROV SIG ENABLED"
						Return LoadImageIcon(IconType.ICSProvSig)
					Case "REFILE DOC ENABLED"
						Return LoadImageIcon(IconType.ICSRefileDoc)
					Case "REFILE DOC DISABLED"
						Return LoadImageIcon(IconType.ICSRefileDocDisabled)
					Case "SHOW INDEX ENABLED"
						Return LoadImageIcon(IconType.ICSShowIndexesEnabled)
					Case "SHOW INDEX DISABLED"
						Return LoadImageIcon(IconType.ICSShowIndexesDisabled)
					' EPM TOOLBAR is looked up only in this group; the same ID under MAIN returns
					' Nothing.
					Case "EPM TOOLBAR"
						Return LoadImageIcon(IconType.EPMToolbar)
				End Select

			' MAIN keys come in ENABLED / NEUTRAL pairs rather than ENABLED / DISABLED, so "CHARTS
			' DISABLED" returns Nothing. Most pairs ask UseLowResImage and choose the member
			' ending in 95 when it is True.
			Case "MAIN"

				Select Case UCase(sImageID)
					' Example: with UseLowResImage() True, "APPTBOOK ENABLED" returns
					' ApptBookLee95; with False it returns ApptBookLee. The check runs inside each
					' Case and nothing is cached here, so a change in its result between calls
					' yields different images for the same key.
					Case "APPTBOOK ENABLED"
						If UseLowResImage() Then
							Return LoadImageIcon(IconType.ApptBookLee95)
						Else
							Return LoadImageIcon(IconType.ApptBookLee)
						End If

					Case "APPTBOOK NEUTRAL"
						If (UseLowResImage()) Then
							Return LoadImageIcon(IconType.ApptBookNeutralLee95)
						Else
							Return LoadImageIcon(IconType.ApptBookNeutralLee)
						End If

					' On the low-res path ACCOUNT ENABLED returns ApptBookLee95, the same member
					' as APPTBOOK ENABLED, while the other path returns the distinct
					' AccountLookupLee; the two buttons therefore look alike only at low
					' resolution.
					Case "ACCOUNT ENABLED"
						If UseLowResImage() Then
							Return LoadImageIcon(IconType.ApptBookLee95)
						Else
							Return LoadImageIcon(IconType.AccountLookupLee)
						End If

					' As with the enabled key, the low-res branch returns ApptBookNeutralLee95,
					' shared with APPTBOOK NEUTRAL.
					Case "ACCOUNT NEUTRAL"
						If UseLowResImage() Then
							Return LoadImageIcon(IconType.ApptBookNeutralLee95)
						Else
							Return LoadImageIcon(IconType.AccountLookupNeutralLee)
						End If

					' The low-res members are named ApptSrch... while the others are
					' ApptSearch..., so the two branches cannot be derived from each other by
					' adding 95.
					Case "APPTSRCH ENABLED"
						If UseLowResImage() Then
							Return LoadImageIcon(IconType.ApptSrchLee95)
						Else
							Return LoadImageIcon(IconType.ApptSearchLee)
						End If

					Case "APPTSRCH NEUTRAL"
						If (UseLowResImage()) Then
							Return LoadImageIcon(IconType.ApptSrchNeutralLee95)
						Else
							Return LoadImageIcon(IconType.ApptSearchNeutralLee)
						End If
					Case "CHARGES ENABLED"
						If UseLowResImage() Then
							Return LoadImageIcon(IconType.ChargesLee95)
						Else
							Return LoadImageIcon(IconType.ChargesLee)
						End If
					Case "CHARGES NEUTRAL"
						If UseLowResImage() Then
							Return LoadImageIcon(IconType.ChargesNeutralLee95)
						Else
							Return LoadImageIcon(IconType.ChargesNeutralLee)
						End If

					Case "CHARTS ENABLED"
						If UseLowResImage() Then
							Return LoadImageIcon(IconType.ChartsLee95)
						Else
							Return LoadImageIcon(IconType.ChartsLee)
						End If
					Case "CHARTS NEUTRAL"
						If UseLowResImage() Then
							Return LoadImageIcon(IconType.ChartsNeutralLee95)
						Else
							Return LoadImageIcon(IconType.ChartsNeutralLee)
						End If

					Case "CLAIMS ENABLED"
						If UseLowResImage() Then
							Return LoadImageIcon(IconType.ClaimsLee95)
						Else
							Return LoadImageIcon(IconType.ClaimsLee)
						End If
					Case "CLAIMS NEUTRAL"
						If UseLowResImage() Then
							Return LoadImageIcon(IconType.ClaimsNeutralLee95)
						Else
							Return LoadImageIcon(IconType.ClaimsNeutralLee)
						End If
					Case "DEMANDBILL ENABLED"
						If UseLowResImage() Then
							Return LoadImageIcon(IconType.DemandBill1Lee95)
						Else
							Return LoadImageIcon(IconType.DemandBill1Lee)
						End If
					Case "DEMANDBILL NEUTRAL"
						If UseLowResImage() Then
							Return LoadImageIcon(IconType.DemandBill1NeutralLee95)
						Else
							Return LoadImageIcon(IconType.DemandBill1NeutralLee)
						End If
					Case "EDITS ENABLED"
						If UseLowResImage() Then
							Return LoadImageIcon(IconType.EditsLee95)
						Else
							Return LoadImageIcon(IconType.EditsLee)
						End If
					Case "EDITS NEUTRAL"
						If UseLowResImage() Then
							Return LoadImageIcon(IconType.EditsNeutralLee95)
						Else
							Return LoadImageIcon(IconType.EditsNeutralLee)
						End If
					' The low-res neutral member is WorklogLeeNeutral95, with a different word
					' order from WorklogNeutralLee in the other branch.
					Case "WORKLOG NEUTRAL"
						If UseLowResImage() Then
							Return LoadImageIcon(IconType.WorklogLeeNeutral95)
						Else
							Return LoadImageIcon(IconType.WorklogNeutralLee)
						End If
					Case "WORKLOG ENABLED"
						If UseLowResImage() Then
							Return LoadImageIcon(IconType.WorklogLee95)
						Else
							Return LoadImageIcon(IconType.WorklogLee)
						End If
					Case "LETTERS ENABLED"
						If UseLowResImage() Then
							Return LoadImageIcon(IconType.LettersLee95)
						Else
							Return LoadImageIcon(IconType.LettersLee)
						End If
					Case "LETTERS NEUTRAL"
						If UseLowResImage() Then
							Return LoadImageIcon(IconType.LettersNeutralLee95)
						Else
							Return LoadImageIcon(IconType.LettersNeutralLee)
						End If

					Case "LOOKUP ENABLED"
						If UseLowResImage() Then
							Return LoadImageIcon(IconType.LookUpLee95)
						Else
							Return LoadImageIcon(IconType.LookUpLee)
						End If
					Case "LOOKUP NEUTRAL"
						If UseLowResImage() Then
							Return LoadImageIcon(IconType.LookUpNeutralLee95)
						Else
							Return LoadImageIcon(IconType.LookUpNeutralLee)
						End If

					Case "MAILBOX ENABLED"
						If UseLowResImage() Then
							Return LoadImageIcon(IconType.MailBoxLee95)
						Else
							Return LoadImageIcon(IconType.MailBoxLee)
						End If
					Case "MAILBOX NEUTRAL"
						If UseLowResImage() Then
							Return LoadImageIcon(IconType.MailBoxNeutralLee95)
						Else
							Return LoadImageIcon(IconType.MailBoxNeutralLee)
						End If

					Case "MAILBOX NEW MAIL ENABLED"
						If UseLowResImage() Then
							Return LoadImageIcon(IconType.MailBoxFullLee95)
						Else
							Return LoadImageIcon(IconType.MailBoxFullLee)
						End If
					Case "MAILBOX NEW MAIL NEUTRAL"
						If UseLowResImage() Then
							Return LoadImageIcon(IconType.MailBoxFullNeutralLee95)
						Else
							Return LoadImageIcon(IconType.MailBoxFullNeutralLee)
						End If

					Case "POSTING ENABLED"
						If UseLowResImage() Then
							Return LoadImageIcon(IconType.PostingLee95)
						Else
							Return LoadImageIcon(IconType.PostingLee)
						End If

					Case "POSTING NEUTRAL"
						If UseLowResImage() Then
							Return LoadImageIcon(IconType.PostingNeutralLee95)
						Else
							Return LoadImageIcon(IconType.PostingNeutralLee)
						End If
					Case "PRACTICE ENABLED"
						If UseLowResImage() Then
							Return LoadImageIcon(IconType.PracticeLee95)
						Else
							Return LoadImageIcon(IconType.PracticeLee)
						End If
					Case "PRACTICE NEUTRAL"
						If UseLowResImage() Then
							Return LoadImageIcon(IconType.PracticeNeutralLee95)
						Else
							Return LoadImageIcon(IconType.PracticeNeutralLee)
						End If
					' From here through FINANCIALS NEUTRAL each key returns one member regardless
					' of UseLowResImage, and most have only a NEUTRAL form, so "PATIENT SYNC
					' ENABLED" returns Nothing.
					Case "PATIENT SYNC NEUTRAL"
						Return LoadImageIcon(IconType.PatientSync)
					Case "EMR ENABLED"
						Return LoadImageIcon(IconType.EMRHighlighted)

					Case "EMR NEUTRAL"
						Return LoadImageIcon(IconType.EMRNeutral)

					Case "DASH NEUTRAL"
						Return LoadImageIcon(IconType.Speedometer)

					Case "BROWSER NEUTRAL"
						Return LoadImageIcon(IconType.BrowserIcon)

					Case "VIATRACK NEUTRAL"
						Return LoadImageIcon(IconType.ViaTrackIcon)

					Case "WAYSTAR NEUTRAL"
						Return LoadImageIcon(IconType.WaystarIcon)

					' ICS ENABLED and ICS NEUTRAL exist only under MAIN; the ICS group itself has
					' no such keys.
					Case "ICS ENABLED"
						Return LoadImageIcon(IconType.ICSToolbarHighlight)

					Case "ICS NEUTRAL"
						Return LoadImageIcon(IconType.ICSToolbar)

					Case "EDR NEUTRAL"
						Return LoadImageIcon(IconType.EDRToolbar)

					Case "CLINICALS NEUTRAL"
						Return LoadImageIcon(IconType.Clinicals)

					Case "FINANCIALS NEUTRAL"
						Return LoadImageIcon(IconType.Financials)


					' Reports, send, statements and encounter search return to
					' resolution-dependent pairs chosen by UseLowResImage.
					Case "REPORTS ENABLED"
						If UseLowResImage() Then
							Return LoadImageIcon(IconType.ReportsLee95)
						Else
							Return LoadImageIcon(IconType.ReportsLee)
						End If
					Case "REPORTS NEUTRAL"
						If UseLowResImage() Then
							Return LoadImageIcon(IconType.ReportsNeutralLee95)
						Else
							Return LoadImageIcon(IconType.ReportsNeutralLee)
						End If
					Case "SEND ENABLED"
						If UseLowResImage() Then
							Return LoadImageIcon(IconType.SendLee95)
						Else
							Return LoadImageIcon(IconType.SendLee)
						End If
					Case "SEND NEUTRAL"
						If UseLowResImage() Then
							Return LoadImageIcon(IconType.SendNeutralLee95)
						Else
							Return LoadImageIcon(IconType.SendNeutralLee)
						End If
					Case "STATEMENTS ENABLED"
						If UseLowResImage() Then
							Return LoadImageIcon(IconType.StatementsLee95)
						Else
							Return LoadImageIcon(IconType.StatementsLee)
						End If
					Case "STATEMENTS NEUTRAL"
						If UseLowResImage() Then
							Return LoadImageIcon(IconType.StatementsNeutralLee95)
						Else
							Return LoadImageIcon(IconType.StatementsNeutralLee)
						End If
					' Encounter search keys resolve to VisitSrch members; the key text and member
					' names differ.
					Case "ENCOUNTERSRCH ENABLED"
						If UseLowResImage() Then
							Return LoadImageIcon(IconType.VisitSrchLee95)
						Else
							Return LoadImageIcon(IconType.VisitSrchLee)
						End If
					Case "ENCOUNTERSRCH NEUTRAL"
						If UseLowResImage() Then
							Return LoadImageIcon(IconType.VisitSrchNeutralLee95)
						Else
							Return LoadImageIcon(IconType.VisitSrchNeutralLee)
						End If
					' The remaining MAIN keys each return a single member at any resolution;
					' ESTIMATE PATIENT COST has no state suffix at all.
					Case "BBP NEUTRAL"
						Return LoadImageIcon(IconType.BBPForEpmToolbar)
					Case "NEXTPEN NEUTRAL"
						Return LoadImageIcon(IconType.NextPenIcon)

					Case "NEXTPEN PRINT NEUTRAL"
						Return LoadImageIcon(IconType.NextPenPrintIcon)

					Case "RTS MANAGER NEUTRAL"
						Return LoadImageIcon(IconType.RTSManagerIcon)

					Case "ESTIMATE PATIENT COST"
						Return LoadImageIcon(IconType.EPCForEpmToolbar)

				End Select

			' REPORT DESIGNER offers only enabled keys; any DISABLED ID here returns Nothing.
			Case "REPORT DESIGNER"
				Select Case UCase(sImageID)
					Case "FILTER ENABLED"
						Return LoadImageIcon(IconType.FilterEnabled)
					Case "GRAPH ENABLED"
						Return LoadImageIcon(IconType.GraphEnabled)
					Case "HEADER ENABLED"
						Return LoadImageIcon(IconType.HeaderEnabled)
					Case "OPTIONS ENABLED"
						Return LoadImageIcon(IconType.RptOptionsEnabled)
					' Same ID as in FORM/LABEL DESIGNER but a different member, RptPreviewEnabled;
					' the group chooses which one is returned.
					Case "PREVIEW ENABLED"
						Return LoadImageIcon(IconType.RptPreviewEnabled)
					Case "RESIZE ENABLED"
						Return LoadImageIcon(IconType.ResizeEnabled)
				End Select

			' SCHEDULER keys mostly pair ENABLED and DISABLED, but some pairs share one member.
			Case "SCHEDULER"
				Select Case UCase(sImageID)
					Case "DATE ENABLED" : Return LoadImageIcon(IconType.DateEnabled)
					' DATE, TODAY, PREV WEEK, NEXT WEEK and OPTIONS return their enabled member
					' for the disabled key as well, while USER, GROUP, LOCATION, TEMPLATE, ADD,
					' EDIT, RECURRING, ADMIN, CHART, CHARGES and EDITS have separate disabled
					' members.
					Case "DATE DISABLED" : Return LoadImageIcon(IconType.DateEnabled)
					Case "TODAY ENABLED" : Return LoadImageIcon(IconType.TodayEnabled)
					Case "TODAY DISABLED" : Return LoadImageIcon(IconType.TodayEnabled)
					Case "PREV WEEK ENABLED" : Return LoadImageIcon(IconType.PrevWeekEnabled)
					Case "PREV WEEK DISABLED" : Return LoadImageIcon(IconType.PrevWeekEnabled)
					Case "NEXT WEEK ENABLED" : Return LoadImageIcon(IconType.NextWeekEnabled)
					Case "NEXT WEEK DISABLED" : Return LoadImageIcon(IconType.NextWeekEnabled)
					Case "USER ENABLED" : Return LoadImageIcon(IconType.UserEnabled)
					Case "USER DISABLED" : Return LoadImageIcon(IconType.UserDisabled)
					Case "GROUP ENABLED" : Return LoadImageIcon(IconType.MultiPeople)
					Case "GROUP DISABLED" : Return LoadImageIcon(IconType.MultiPeopleDisabled)
					Case "GROUP LOCATION ENABLED" : Return LoadImageIcon(IconType.MultiGroupLocation)
					Case "GROUP LOCATION DISABLED" : Return LoadImageIcon(IconType.MultiGroupLocationDisabled)
					Case "LOCATION ENABLED" : Return LoadImageIcon(IconType.MultiLocation)
					Case "LOCATION DISABLED" : Return LoadImageIcon(IconType.MultiLocationDisabled)
					Case "TEMPLATE ENABLED" : Return LoadImageIcon(IconType.MultiTemplateEnabled)
					Case "TEMPLATE DISABLED" : Return LoadImageIcon(IconType.MultiTemplateDisabled)
					Case "ADD ENABLED" : Return LoadImageIcon(IconType.AddEnabled)
					Case "ADD DISABLED" : Return LoadImageIcon(IconType.AddDisabled)
					' YELLOWCHECK has only an enabled key and resolves to TCheck.
					Case "YELLOWCHECK ENABLED" : Return LoadImageIcon(IconType.TCheck)
					Case "EDIT ENABLED" : Return LoadImageIcon(IconType.EditEnabled)
					Case "EDIT DISABLED" : Return LoadImageIcon(IconType.EditDisabled)
					Case "RECURRING ENABLED" : Return LoadImageIcon(IconType.RecurringEnabled)
					Case "RECURRING DISABLED" : Return LoadImageIcon(IconType.RecurringDisabled)
					' OPTIONS ENABLED here returns SchdOptionsEnabled, unlike the REPORT DESIGNER
					' key of the same text, which returns RptOptionsEnabled.
					Case "OPTIONS ENABLED" : Return LoadImageIcon(IconType.SchdOptionsEnabled)
					Case "OPTIONS DISABLED" : Return LoadImageIcon(IconType.SchdOptionsEnabled)
					Case "ADMIN ENABLED" : Return LoadImageIcon(IconType.AdminEnabled)
					Case "ADMIN DISABLED" : Return LoadImageIcon(IconType.AdminDisabled)
					Case "CHART ENABLED" : Return LoadImageIcon(IconType.ChartEnabled)
					Case "CHART DISABLED" : Return LoadImageIcon(IconType.ChartDisabled)
					' CHARGES ENABLED here returns ChargesEnabledLee with no resolution check,
					' unlike MAIN's CHARGES ENABLED, which returns ChargesLee or ChargesLee95.
					Case "CHARGES ENABLED" : Return LoadImageIcon(IconType.ChargesEnabledLee)
					Case "CHARGES DISABLED" : Return LoadImageIcon(IconType.ChargesDisabledLee)
					Case "EDITS ENABLED" : Return LoadImageIcon(IconType.EditsEnabledLee)
					Case "EDITS DISABLED" : Return LoadImageIcon(IconType.EditsDisabledLee)
					' Hide and show patient names are two separate keys; the caller picks the key,
					' and nothing here tracks which state is current.
					Case "HIDE PATIENT NAMES" : Return LoadImageIcon(IconType.HidePatientNames)
					Case "SHOW PATIENT NAMES" : Return LoadImageIcon(IconType.ShowPatientNames)
					Case "PATIENT GROUP" : Return LoadImageIcon(IconType.PatientGroup)
					Case "PATIENT GROUP DISABLED" : Return LoadImageIcon(IconType.PatientGroupDisabled)
					Case "ADD GROUP APPTS" : Return LoadImageIcon(IconType.AddGroupAppts)
					Case "ADD GROUP APPTS DISABLED" : Return LoadImageIcon(IconType.AddGroupApptsDisabled)
					Case "GROUP ENCOUNTER" : Return LoadImageIcon(IconType.GroupEncounter)
					Case "GROUP ENCOUNTER DISABLED" : Return LoadImageIcon(IconType.GroupEncounterDisabled)
				End Select

			' TRANSACTIONS is the only group that reads sSubGroup, uppercased but not trimmed. An
			' unknown or empty sub-group matches nothing, even when the ID exists under another
			' sub-group. Example: ("TRANSACTIONS", "TOOLBAR", "RECALL ENABLED") returns
			' RecallEnabledNew, while ("TRANSACTIONS", "VIEWBAR", "RECALL ENABLED") returns
			' Nothing.
			Case "TRANSACTIONS"
				Select Case UCase(sSubGroup)
					Case "TOOLBAR"
						Select Case UCase(sImageID)
							Case "BACKGROUND"
								' BACKGROUND is the only TOOLBAR key loaded as a bitmap; it
								' returns TransToolbarA when UseLowResImage is True and
								' TransToolbarB otherwise.
								If UseLowResImage() Then
									Return LoadImageBitmap(BitmapType.TransToolbarA)
								Else
									Return LoadImageBitmap(BitmapType.TransToolbarB)
								End If

							' The ENCOUNTER keys resolve to members named Visit..., and ENCOUNTER
							' BILL uses the members ending in New.
							Case "EDIT MODE ENABLED" : Return LoadImageIcon(IconType.EditModeEnabled)
							Case "ENCOUNTER DIAG ENABLED" : Return LoadImageIcon(IconType.VisitDiagEnabled)
							Case "ENCOUNTER DIAG DISABLED" : Return LoadImageIcon(IconType.VisitDiagDisabled)
							Case "ENCOUNTER MAINT ENABLED" : Return LoadImageIcon(IconType.VisitMaintEnabled)
							Case "ENCOUNTER MAINT DISABLED" : Return LoadImageIcon(IconType.VisitMaintDisabled)
							Case "BAL CTRL ENABLED" : Return LoadImageIcon(IconType.BalCtrlEnabled)
							Case "BAL CTRL DISABLED" : Return LoadImageIcon(IconType.BalCtrlDisabled)
							Case "ENCOUNTER INS ENABLED" : Return LoadImageIcon(IconType.VisitInsEnabled)
							Case "ENCOUNTER INS DISABLED" : Return LoadImageIcon(IconType.VisitInsDisabled)
							Case "PRACBATCHCHANGE" : Return LoadImageIcon(IconType.PracBatchChange)
							Case "PATIENT INS ENCOUNTER ENABLED" : Return LoadImageIcon(IconType.PatientInsEncounterEnabled)
							Case "PATIENT INS ENCOUNTER DISABLED" : Return LoadImageIcon(IconType.PatientInsEncounterDisabled)
							Case "ENCOUNTER BILL ENABLED" : Return LoadImageIcon(IconType.VisitBillEnabledNew)
							Case "ENCOUNTER BILL DISABLED" : Return LoadImageIcon(IconType.VisitBillDisabledNew)
							Case "RECALL ENABLED" : Return LoadImageIcon(IconType.RecallEnabledNew)
							Case "RECALL DISABLED" : Return LoadImageIcon(IconType.RecallDisabledNew)
							Case "CHECKOUT ENABLED" : Return LoadImageIcon(IconType.CheckOutEnabled)
							Case "CHECKOUT DISABLED" : Return LoadImageIcon(IconType.CheckOutDisabled)
							' REPAINT SCREEN shares PaintRoller with SHARED's PAINT BRUSH ENABLED.
							Case "REPAINT SCREEN" : Return LoadImageIcon(IconType.PaintRoller)
							Case "CLEAR TAB ENABLED" : Return LoadImageIcon(IconType.ClearTabEnabled)
							Case "ENCOUNTER MODE ENABLED" : Return LoadImageIcon(IconType.VisitModeEnabled)
							Case "INVOICE MODE ENABLED" : Return LoadImageIcon(IconType.InvoiceModeEnabled)
							Case "PAT BAL ENABLED" : Return LoadImageIcon(IconType.PatBalanceToolbar)
							Case "DISCOUNT ENABLED" : Return LoadImageIcon(IconType.DiscountEnabled)
							Case "DISCOUNT DISABLED" : Return LoadImageIcon(IconType.DiscountDisabled)
							Case "RECURRING RENTAL ENABLED" : Return LoadImageIcon(IconType.RecurringRentalEnabled)
							Case "RECURRING RENTAL DISABLED" : Return LoadImageIcon(IconType.RecurringRentalDisabled)
							Case "CMN ENABLED" : Return LoadImageIcon(IconType.CMNEnabled)
							Case "CMN DISABLED" : Return LoadImageIcon(IconType.CMNDisabled)
							Case "NDC DISABLED" : Return LoadImageIcon(IconType.NDCsmallDisabled)
							Case "NDC ENABLED" : Return LoadImageIcon(IconType.NDCsmallEnabled)
							' These one-word keys have no state suffix and must be passed without
							' spaces.
							Case "ENCOUNTERRECALC" : Return LoadImageIcon(IconType.EncounterRecalc)
							Case "ANESCONCURSERVINFOPOPUP" : Return LoadImageIcon(IconType.AnesConcurServInfoPopup)
							Case "ANESCONCURAUDIT" : Return LoadImageIcon(IconType.AnesConcurAudit)
							Case "TESTRESULTS" : Return LoadImageIcon(IconType.TestResults)
						End Select

					' VIEWBAR, TREE BUTTONS and MISCELLANEOUS return LoadImageBitmap results for
					' BitmapType members, not icons.
					Case "VIEWBAR"
						Select Case UCase(sImageID)
							Case "ARROW NEUTRAL"
								Return LoadImageBitmap(BitmapType.ViewBarNeutral)
							Case "ARROW ACTIVE"
								Return LoadImageBitmap(BitmapType.ViewBarActive)
						End Select

					' The tree keys cover three node states: expandable, expanded and leaf.
					Case "TREE BUTTONS"
						Select Case UCase(sImageID)
							Case "EXPANDABLE"
								Return LoadImageBitmap(BitmapType.TreeExpandable)
							Case "EXPANDED"
								Return LoadImageBitmap(BitmapType.TreeExpanded)
							Case "LEAF"
								Return LoadImageBitmap(BitmapType.TreeLeaf)
						End Select

					Case "MISCELLANEOUS"
						Select Case UCase(sImageID)
							' PAYMENT resolves to ListUnapplied and POSTED to Post; key text and
							' member names differ here too.
							Case "PAYMENT"
								Return LoadImageBitmap(BitmapType.ListUnapplied)
							Case "POSTED"
								Return LoadImageBitmap(BitmapType.Post)
							Case "LOOKUP"
								Return LoadImageBitmap(BitmapType.LookUp)
						End Select
				End Select
		End Select

		' Reached only when no Case returned, either because the group, sub-group or ID matched
		' nothing. rImage is never assigned, so this returns Nothing, and callers must check the
		' result before using it.
		Return rImage
	End Function

#End Region

End Class
