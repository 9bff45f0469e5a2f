Imports System.Runtime.CompilerServices

Partial Class frmMain
    Inherits Telerik.WinControls.UI.RadForm

    ''' <summary>
    ''' Every helper here takes and returns Object, so a wrong argument fails only at run time.
    ''' DirectCast throws InvalidCastException when e is not the named type. A Nothing e passes the
    ''' cast and then throws NullReferenceException on the member access. NoInlining keeps the JIT
    ''' from folding a helper into its caller, so such an exception still names the helper in the
    ''' stack trace.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetRibbonTabItems(e As Object) As Object
        ' The collection comes back typed as Object. To add groups to the tab, a caller casts it
        ' back or hands it to AddItemRange, which accepts it only if it is a RadItemCollection.
        Return DirectCast(e, Telerik.WinControls.UI.RibbonTab).Items
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetRadRibbonBarGroup10(e As Object) As Object
        ' The getters are Shared, so they read the field of whatever form is passed in. e must be
        ' the frmMain instance that owns the control, and any other form type throws
        ' InvalidCastException.
        Return DirectCast(e, frmMain).RadRibbonBarGroup10
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetGroupHomeFillerSpace(e As Object) As Object
        Return DirectCast(e, frmMain).groupHomeFillerSpace
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetGroupHomePlatformFeatures(e As Object) As Object
        Return DirectCast(e, frmMain).groupHomePlatformFeatures
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetGroupHomeLogIn(e As Object) As Object
        Return DirectCast(e, frmMain).groupHomeLogIn
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetGroupHomeLanguage(e As Object) As Object
        Return DirectCast(e, frmMain).groupHomeLanguage
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub AddItemRange(e As Object, p As Object)
        ' p must already be typed as an array of RadItem or of a class derived from it. Array
        ' covariance lets, say, a RadButtonElement() array through. An Object() array throws
        ' InvalidCastException even when every element in it is a RadItem.
        DirectCast(e, Telerik.WinControls.RadItemCollection).AddRange(DirectCast(p, Telerik.WinControls.RadItem()))
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetElementName(e As Object, p As Object)
        ' DirectCast does no conversion, so a number or any other non-String p throws instead of
        ' being turned into text. A Nothing p passes the cast and sets Name to Nothing.
        DirectCast(e, Telerik.WinControls.RadElement).Name = DirectCast(p, String)
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetElementStretchHorizontally(e As Object, p As Boolean)
        ' Value-type parameters such as Boolean, Size and the enums can never reach the element as
        ' Nothing. A caller passing Nothing here sets False instead.
        DirectCast(e, Telerik.WinControls.RadElement).StretchHorizontally = p
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetElementTag(e As Object, p As Object)
        ' Tag takes any object, so unlike the other setters this one never fails on the type of p.
        DirectCast(e, Telerik.WinControls.RadElement).Tag = p
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetLightVisualElementTextAlignment(e As Object, p As System.Drawing.ContentAlignment)
        ' Only a LightVisualElement or a subclass is accepted; any other element throws
        ' InvalidCastException. Drop-down button elements have their own text alignment setter
        ' below.
        DirectCast(e, Telerik.WinControls.UI.LightVisualElement).TextAlignment = p
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetElementVisibility(e As Object, p As Telerik.WinControls.ElementVisibility)
        DirectCast(e, Telerik.WinControls.RadElement).Visibility = p
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetRibbonBarGroupItems(e As Object) As Object
        ' The ribbon group's items come back as Object. To add to them, a caller passes the result
        ' to AddItemRange, which accepts it only if it is a RadItemCollection.
        Return DirectCast(e, Telerik.WinControls.UI.RadRibbonBarGroup).Items
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetBtnHomeGARRATOR(e As Object) As Object
        Return DirectCast(e, frmMain).btnHomeGARRATOR
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetButtonItemDisplayStyle(e As Object, p As Telerik.WinControls.DisplayStyle)
        DirectCast(e, Telerik.WinControls.UI.RadButtonItem).DisplayStyle = p
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetConsoleBannerImage() As Object
        ' The resource getters need no form argument. They return the image typed as Object, which
        ' SetButtonItemImage and SetDropDownImage cast back to Image.
        Return My.Resources.Resources.ConsoleBanner
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetButtonItemImage(e As Object, p As Object)
        ' A Nothing p sets Image to Nothing. A p that is not a System.Drawing.Image throws
        ' InvalidCastException rather than being converted.
        DirectCast(e, Telerik.WinControls.UI.RadButtonItem).Image = DirectCast(p, System.Drawing.Image)
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetElementAutoSize(e As Object, p As Boolean)
        DirectCast(e, Telerik.WinControls.RadElement).AutoSize = p
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetElementBounds(e As Object, p As System.Drawing.Rectangle)
        ' Rectangle is a structure, so the element receives its own copy. Changing the caller's
        ' Rectangle afterwards does not move the element. For example, a later X of 10 on the
        ' caller's copy leaves the element where it was set.
        DirectCast(e, Telerik.WinControls.RadElement).Bounds = p
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetBtnChangeAccount(e As Object) As Object
        Return DirectCast(e, frmMain).btnChangeAccount
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetRadRibbonBarButtonGroup1(e As Object) As Object
        Return DirectCast(e, frmMain).RadRibbonBarButtonGroup1
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetRadRibbonBarButtonGroup3(e As Object) As Object
        Return DirectCast(e, frmMain).RadRibbonBarButtonGroup3
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetVisualElementFont(e As Object, p As Object)
        ' A Nothing p sets Font to Nothing, and a value of any other type throws
        ' InvalidCastException.
        DirectCast(e, Telerik.WinControls.VisualElement).Font = DirectCast(p, System.Drawing.Font)
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetSessionSwitchImage() As Object
        Return My.Resources.Resources.Apps_session_switch_arrow_icon
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetButtonItemImageAlignment(e As Object, p As System.Drawing.ContentAlignment)
        DirectCast(e, Telerik.WinControls.UI.RadButtonItem).ImageAlignment = p
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetRibbonBarButtonGroupItems(e As Object) As Object
        ' Same as the ribbon group getter, but for a button group. Passing a RadRibbonBarGroup
        ' here throws InvalidCastException.
        Return DirectCast(e, Telerik.WinControls.UI.RadRibbonBarButtonGroup).Items
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetLblRibConnectedAccount(e As Object) As Object
        Return DirectCast(e, frmMain).lblRibConnectedAccount
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetLblRibAccountNumber(e As Object) As Object
        Return DirectCast(e, frmMain).lblRibAccountNumber
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetLblRibBroker(e As Object) As Object
        Return DirectCast(e, frmMain).lblRibBroker
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetLblRibAccountType(e As Object) As Object
        Return DirectCast(e, frmMain).lblRibAccountType
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetButtonGroupOrientation(e As Object, p As System.Windows.Forms.Orientation)
        ' This casts to RadRibbonBarButtonGroup, so it fails for a RadRibbonBarGroup. Ribbon
        ' groups have their own orientation setter further down, and the two are not
        ' interchangeable.
        DirectCast(e, Telerik.WinControls.UI.RadRibbonBarButtonGroup).Orientation = p
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetLabelElementTextWrap(e As Object, p As Boolean)
        DirectCast(e, Telerik.WinControls.UI.RadLabelElement).TextWrap = p
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetRadLabelElement1(e As Object) As Object
        Return DirectCast(e, frmMain).RadLabelElement1
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetRadLabelElement5(e As Object) As Object
        Return DirectCast(e, frmMain).RadLabelElement5
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetRadLabelElement6(e As Object) As Object
        Return DirectCast(e, frmMain).RadLabelElement6
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetRadLabelElement7(e As Object) As Object
        Return DirectCast(e, frmMain).RadLabelElement7
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetBtnGoToTrading(e As Object) As Object
        Return DirectCast(e, frmMain).btnGoToTrading
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetBtnHomeNews(e As Object) As Object
        Return DirectCast(e, frmMain).btnHomeNews
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetChartIconImage() As Object
        Return My.Resources.Resources.chart_icon
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetNewsImage() As Object
        Return My.Resources.Resources.News
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetBtnRibbonLogout(e As Object) As Object
        Return DirectCast(e, frmMain).btnRibbonLogout
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetBtnRibbonRegister(e As Object) As Object
        Return DirectCast(e, frmMain).btnRibbonRegister
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetKeyIconImage() As Object
        Return My.Resources.Resources.key_icon
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetRegisterImage() As Object
        Return My.Resources.Resources.Register
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetBtnSetLanguage(e As Object) As Object
        Return DirectCast(e, frmMain).btnSetLanguage
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetDropDownArrowButtonMinSize(e As Object, p As System.Drawing.Size)
        ' e must be the RadDropDownButtonElement itself. Any other element type, including one
        ' that merely contains it, throws InvalidCastException.
        DirectCast(e, Telerik.WinControls.UI.RadDropDownButtonElement).ArrowButtonMinSize = p
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetDropDownDirection(e As Object, p As Telerik.WinControls.UI.RadDirection)
        DirectCast(e, Telerik.WinControls.UI.RadDropDownButtonElement).DropDownDirection = p
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetDropDownExpandArrowButton(e As Object, p As Boolean)
        DirectCast(e, Telerik.WinControls.UI.RadDropDownButtonElement).ExpandArrowButton = p
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetLanguageImage() As Object
        Return My.Resources.Resources.Language
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetDropDownImage(e As Object, p As Object)
        ' A Nothing p sets the drop-down image to Nothing. Anything other than a
        ' System.Drawing.Image throws InvalidCastException.
        DirectCast(e, Telerik.WinControls.UI.RadDropDownButtonElement).Image = DirectCast(p, System.Drawing.Image)
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetDropDownImageAlignment(e As Object, p As System.Drawing.ContentAlignment)
        DirectCast(e, Telerik.WinControls.UI.RadDropDownButtonElement).ImageAlignment = p
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetDropDownItems(e As Object) As Object
        ' e must be the drop-down button element. The returned items are typed as Object, like
        ' every other collection getter here.
        Return DirectCast(e, Telerik.WinControls.UI.RadDropDownButtonElement).Items
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetMnuEnglish(e As Object) As Object
        Return DirectCast(e, frmMain).mnuEnglish
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetMnuChinese(e As Object) As Object
        Return DirectCast(e, frmMain).mnuChinese
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetMnuJapanese(e As Object) As Object
        Return DirectCast(e, frmMain).mnuJapanese
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetDropDownTextAlignment(e As Object, p As System.Drawing.ContentAlignment)
        DirectCast(e, Telerik.WinControls.UI.RadDropDownButtonElement).TextAlignment = p
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetDropDownTextImageRelation(e As Object, p As System.Windows.Forms.TextImageRelation)
        DirectCast(e, Telerik.WinControls.UI.RadDropDownButtonElement).TextImageRelation = p
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetRibtabManualTrading(e As Object) As Object
        Return DirectCast(e, frmMain).ribtabManualTrading
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetGroupManualTradingGARRATOR(e As Object) As Object
        Return DirectCast(e, frmMain).groupManualTradingGARRATOR
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetGroupOneClickTrading(e As Object) As Object
        Return DirectCast(e, frmMain).groupOneClickTrading
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetGroupTradeProtector(e As Object) As Object
        Return DirectCast(e, frmMain).groupTradeProtector
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetGroupViewMode(e As Object) As Object
        Return DirectCast(e, frmMain).groupViewMode
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetGroupManualTradingOCO(e As Object) As Object
        Return DirectCast(e, frmMain).groupManualTradingOCO
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetGroupAdvert(e As Object) As Object
        Return DirectCast(e, frmMain).groupAdvert
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetBtnManualTradingGARRATOR(e As Object) As Object
        Return DirectCast(e, frmMain).btnManualTradingGARRATOR
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetBtngrpEnable1ClickTrading(e As Object) As Object
        Return DirectCast(e, frmMain).btngrpEnable1ClickTrading
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetBtngrp1ClickLots(e As Object) As Object
        Return DirectCast(e, frmMain).btngrp1ClickLots
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetElementMaxSize(e As Object, p As System.Drawing.Size)
        DirectCast(e, Telerik.WinControls.RadElement).MaxSize = p
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetRibbonBarGroupOrientation(e As Object, p As System.Windows.Forms.Orientation)
        ' This is the counterpart for RadRibbonBarGroup. Passing a button group here throws
        ' InvalidCastException even though it also has an Orientation.
        DirectCast(e, Telerik.WinControls.UI.RadRibbonBarGroup).Orientation = p
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetChkEnable1ClickTrading(e As Object) As Object
        Return DirectCast(e, frmMain).chkEnable1ClickTrading
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetCheckBoxElementChecked(e As Object, p As Boolean)
        DirectCast(e, Telerik.WinControls.UI.RadCheckBoxElement).Checked = p
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetButtonElementShowBorder(e As Object, p As Boolean)
        ' Only RadButtonElement and its subclasses have ShowBorder here. Other element types throw
        ' InvalidCastException.
        DirectCast(e, Telerik.WinControls.UI.RadButtonElement).ShowBorder = p
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetElementStretchVertically(e As Object, p As Boolean)
        DirectCast(e, Telerik.WinControls.RadElement).StretchVertically = p
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetLbl1ClickLots(e As Object) As Object
        Return DirectCast(e, frmMain).lbl1ClickLots
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetTxt1ClickLots(e As Object) As Object
        Return DirectCast(e, frmMain).txt1ClickLots
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetBtnEdit1ClickLotSize(e As Object) As Object
        Return DirectCast(e, frmMain).btnEdit1ClickLotSize
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetElementMinSize(e As Object, p As System.Drawing.Size)
        ' MinSize and MaxSize are separate setters. A caller that sets both must keep MinSize no
        ' larger than MaxSize for the layout to honour both.
        DirectCast(e, Telerik.WinControls.RadElement).MinSize = p
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetTextBoxElementStretchVertically(e As Object, p As Boolean)
        ' This casts to RadTextBoxElement rather than RadElement. It fails for any other element,
        ' while SetElementStretchVertically accepts every RadElement.
        DirectCast(e, Telerik.WinControls.UI.RadTextBoxElement).StretchVertically = p
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetTextBoxElementTextAlign(e As Object, p As System.Windows.Forms.HorizontalAlignment)
        DirectCast(e, Telerik.WinControls.UI.RadTextBoxElement).TextAlign = p
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetBtngrpDefaultStopLoss(e As Object) As Object
        Return DirectCast(e, frmMain).btngrpDefaultStopLoss
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetBtngrpDefaultTakeProfit(e As Object) As Object
        Return DirectCast(e, frmMain).btngrpDefaultTakeProfit
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetChkUseDefaultStopLoss(e As Object) As Object
        Return DirectCast(e, frmMain).chkUseDefaultStopLoss
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetDefaultSLPipsLabel(e As Object) As Object
        Return DirectCast(e, frmMain).defaultSLPipsLabel
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetTxtDefaultStopLoss(e As Object) As Object
        Return DirectCast(e, frmMain).txtDefaultStopLoss
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetBtnEditDefaultStopLoss(e As Object) As Object
        Return DirectCast(e, frmMain).btnEditDefaultStopLoss
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetElementShouldPaint(e As Object, p As Boolean)
        DirectCast(e, Telerik.WinControls.RadElement).ShouldPaint = p
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetChkUseDefaultTP(e As Object) As Object
        Return DirectCast(e, frmMain).chkUseDefaultTP
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetDefaultTPPipsLabel(e As Object) As Object
        Return DirectCast(e, frmMain).defaultTPPipsLabel
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetTxtDefaultTPPipsValue(e As Object) As Object
        Return DirectCast(e, frmMain).txtDefaultTPPipsValue
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetBtnEditDefaultTP(e As Object) As Object
        Return DirectCast(e, frmMain).btnEditDefaultTP
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetRdoFlags(e As Object) As Object
        Return DirectCast(e, frmMain).rdoFlags
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetRdoText(e As Object) As Object
        Return DirectCast(e, frmMain).rdoText
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetRadRibbonBarButtonGroup6(e As Object) As Object
        Return DirectCast(e, frmMain).RadRibbonBarButtonGroup6
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetRdoSmallCubes(e As Object) As Object
        Return DirectCast(e, frmMain).rdoSmallCubes
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetRdoLargeCubes(e As Object) As Object
        Return DirectCast(e, frmMain).rdoLargeCubes
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetRdoOCOOn(e As Object) As Object
        Return DirectCast(e, frmMain).rdoOCOOn
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetRdoOCOOff(e As Object) As Object
        Return DirectCast(e, frmMain).rdoOCOOff
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetRadImageButtonElement2(e As Object) As Object
        Return DirectCast(e, frmMain).RadImageButtonElement2
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetRibtabNews(e As Object) As Object
        Return DirectCast(e, frmMain).ribtabNews
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetGroupNewsGARRATOR(e As Object) As Object
        Return DirectCast(e, frmMain).groupNewsGARRATOR
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetGroupNewsConfigureNews(e As Object) As Object
        Return DirectCast(e, frmMain).groupNewsConfigureNews
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetBtnNewsGARRATOR(e As Object) As Object
        Return DirectCast(e, frmMain).btnNewsGARRATOR
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetBtnEditWebsites(e As Object) As Object
        Return DirectCast(e, frmMain).btnEditWebsites
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetRibtabLog(e As Object) As Object
        Return DirectCast(e, frmMain).ribtabLog
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetGroupLoggingGARRATOR(e As Object) As Object
        Return DirectCast(e, frmMain).groupLoggingGARRATOR
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetGroupLogging(e As Object) As Object
        Return DirectCast(e, frmMain).groupLogging
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetBtnLoggingGARRATOR(e As Object) As Object
        Return DirectCast(e, frmMain).btnLoggingGARRATOR
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetBtnClearLog(e As Object) As Object
        Return DirectCast(e, frmMain).btnClearLog
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetImageButtonElementDisplayStyle(e As Object, p As Telerik.WinControls.DisplayStyle)
        ' This casts to RadImageButtonElement, not RadButtonItem. The two display style setters
        ' cannot stand in for each other.
        DirectCast(e, Telerik.WinControls.UI.RadImageButtonElement).DisplayStyle = p
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetRecycleIconImage() As Object
        Return My.Resources.Resources.RecycleIcon
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetRibtabTradeManager(e As Object) As Object
        Return DirectCast(e, frmMain).ribtabTradeManager
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetGroupTradeManagerGARRATOR(e As Object) As Object
        Return DirectCast(e, frmMain).groupTradeManagerGARRATOR
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetGroupTradeManagerDefaultManager(e As Object) As Object
        Return DirectCast(e, frmMain).groupTradeManagerDefaultManager
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetBtnTradeManagerGARRATOR(e As Object) As Object
        Return DirectCast(e, frmMain).btnTradeManagerGARRATOR
    End Function

End Class
