Partial Public Class ImgBrows
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Each category handler builds two catalogue keys from the two boxes and then loads that page.
    ''' A key has five letters: the layer role (B for background, O for the overlay's first key, Q
    ''' for its second), D for animated or J for still, a group letter (X for the mnuXw handlers, Q
    ''' for mnuQd, J for mnuJg), then a two-letter category code. For example, overlay with still
    ''' here gives KeyA "OJXXL" and KeyQ "QJXXL". The same selection logic is repeated in every
    ''' handler, so a change to the rule has to be made in each one.
    ''' </summary>
    Private Sub mnuXwxl_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuXwxl.Click
        ' Every path assigns KeyA, so it is never passed unset. KeyQ is Nothing whenever only one
        ' key applies.
        Dim KeyA, KeyQ As String
        ' The layer is tested first. The style test is repeated inside both branches because the
        ' overlay branch also has to pick a matching second key.
        If mnuBjQj.Text = "背景" Then
            ' The style box is read only after the layer test, so with the background layer
            ' chosen, animated yields "BDXXL" here and every other style text falls to "BJXXL"
            ' below.
            If mnuDtJt.Text = "动态" Then
                ' Letters trace as B for the background layer, D for animated, X for this group,
                ' then the category code XL.
                KeyA = "BDXXL"
            Else
                ' The still background key is "BJXXL". It differs from the animated one only in
                ' its second letter.
                KeyA = "BJXXL"
            End If
            ' The background layer supplies a single key, so GetPicPage receives Nothing as its
            ' second argument. Overlay pages always get both an O key and a Q key that share the
            ' same style letter and category code.
            KeyQ = Nothing
        Else
            ' Overlay keys are set in pairs inside each style branch, so KeyA and KeyQ always
            ' carry the same style letter and category code when they reach GetPicPage.
            If mnuDtJt.Text = "动态" Then
                ' Overlay with animated gives "ODXXL" here.
                KeyA = "ODXXL"
                ' "QDXXL" matches KeyA except for its first letter, Q instead of O.
                KeyQ = "QDXXL"
            Else
                ' Overlay with still gives the pair "OJXXL" and "QJXXL", the case worked in the
                ' summary above.
                KeyA = "OJXXL"
                KeyQ = "QJXXL"
            End If
        End If

        ' Box text outside the two compared values is not rejected here. It simply selects the
        ' overlay or still keys, and the page load still runs.
        GetPicPage(KeyA, KeyQ)
    End Sub

    ''' <summary>
    ''' This handler's category code is HY, not the YY its name ends in. Its six keys therefore run
    ''' from "BDXHY" to "QJXHY", and they stay apart from the mnuJgyy keys, which use YY.
    ''' </summary>
    Private Sub mnuXwyy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuXwyy.Click
        ' The single As String clause types both names, and a local String starts as Nothing until
        ' a branch assigns it.
        Dim KeyA, KeyQ As String
        If mnuBjQj.Text = "背景" Then
            If mnuDtJt.Text = "动态" Then
                ' With background and animated selected, the key is "BDXHY" and no second key is
                ' sent.
                KeyA = "BDXHY"
            Else
                KeyA = "BJXHY"
            End If
            ' A local String already starts as Nothing, so this line leaves the passed value as it
            ' would be without it. It spells out the single-key case at the call.
            KeyQ = Nothing
        Else
            If mnuDtJt.Text = "动态" Then
                ' With overlay and animated selected, the pair is "ODXHY" and "QDXHY".
                KeyA = "ODXHY"
                KeyQ = "QDXHY"
            Else
                KeyA = "OJXHY"
                KeyQ = "QJXHY"
            End If
        End If

        ' The boxes are read when the click runs, so the keys follow whatever the two boxes show
        ' at that moment.
        GetPicPage(KeyA, KeyQ)
    End Sub

    ''' <summary>
    ''' This handler's category code is YS, not the CY its name ends in.
    ''' </summary>
    Private Sub mnuXwcy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuXwcy.Click
        Dim KeyA, KeyQ As String
        If mnuBjQj.Text = "背景" Then
            If mnuDtJt.Text = "动态" Then
                ' Background with animated traces to B, D, X, YS, giving "BDXYS".
                KeyA = "BDXYS"
            Else
                KeyA = "BJXYS"
            End If
            KeyQ = Nothing
        Else
            If mnuDtJt.Text = "动态" Then
                KeyA = "ODXYS"
                KeyQ = "QDXYS"
            Else
                ' Overlay with still gives "OJXYS" and "QJXYS".
                KeyA = "OJXYS"
                KeyQ = "QJXYS"
            End If
        End If

        ' Nothing runs after this call, so the page GetPicPage shows for these keys is the whole
        ' visible effect of the click.
        GetPicPage(KeyA, KeyQ)
    End Sub

    ''' <summary>
    ''' The category code XX follows the handler name. The group letter X sits just before it, so
    ''' background still is "BJXXX".
    ''' </summary>
    Private Sub mnuXwxx_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuXwxx.Click
        Dim KeyA, KeyQ As String
        If mnuBjQj.Text = "背景" Then
            If mnuDtJt.Text = "动态" Then
                KeyA = "BDXXX"
            Else
                KeyA = "BJXXX"
            End If
            KeyQ = Nothing
        Else
            If mnuDtJt.Text = "动态" Then
                ' Overlay with animated gives "ODXXX" and "QDXXX". Their last three letters are
                ' all X: one for the group and two for the code.
                KeyA = "ODXXX"
                KeyQ = "QDXXX"
            Else
                KeyA = "OJXXX"
                KeyQ = "QJXXX"
            End If
        End If

        GetPicPage(KeyA, KeyQ)
    End Sub

    ''' <summary>
    ''' The category code CT follows the handler name. Background with animated gives "BDXCT".
    ''' </summary>
    Private Sub mnuXwct_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuXwct.Click
        Dim KeyA, KeyQ As String
        If mnuBjQj.Text = "背景" Then
            If mnuDtJt.Text = "动态" Then
                KeyA = "BDXCT"
            Else
                KeyA = "BJXCT"
            End If
            KeyQ = Nothing
        Else
            If mnuDtJt.Text = "动态" Then
                KeyA = "ODXCT"
                KeyQ = "QDXCT"
            Else
                ' Overlay with still gives "OJXCT" and "QJXCT".
                KeyA = "OJXCT"
                KeyQ = "QJXCT"
            End If
        End If

        GetPicPage(KeyA, KeyQ)
    End Sub

    ''' <summary>
    ''' The category code in this handler's keys is ZD, which does not follow from the handler name,
    ''' so keys cannot be built mechanically from handler names.
    ''' </summary>
    Private Sub mnuXwzs_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuXwzs.Click
        Dim KeyA, KeyQ As String
        ' This is the only handler whose background branch passes a second key. In both styles
        ' that key is the still overlay key "OJXZD", so background with animated gives "BDXZD" and
        ' "OJXZD".
        If mnuBjQj.Text = "背景" Then
            If mnuDtJt.Text = "动态" Then
                KeyA = "BDXZD"
                KeyQ = "OJXZD"
            Else
                KeyA = "BJXZD"
                KeyQ = "OJXZD"
            End If
        Else
            ' In this handler the overlay branch follows the usual pairing: animated gives "ODXZD"
            ' with "QDXZD".
            If mnuDtJt.Text = "动态" Then
                KeyA = "ODXZD"
                KeyQ = "QDXZD"
            Else
                ' The overlay-and-still case makes KeyA the same "OJXZD" string that the
                ' background branch passes as KeyQ in both styles.
                KeyA = "OJXZD"
                ' The Q key keeps the still style letter J, matching KeyA "OJXZD" above.
                KeyQ = "QJXZD"
            End If
        End If

        ' Whichever branch ran, this call receives two non-empty keys, because no branch here sets
        ' KeyQ to Nothing.
        GetPicPage(KeyA, KeyQ)
    End Sub

    ''' <summary>
    ''' The category code JY follows the handler name. Background with still gives "BJXJY".
    ''' </summary>
    Private Sub mnuXwjy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuXwjy.Click
        Dim KeyA, KeyQ As String
        If mnuBjQj.Text = "背景" Then
            If mnuDtJt.Text = "动态" Then
                KeyA = "BDXJY"
            Else
                KeyA = "BJXJY"
            End If
            KeyQ = Nothing
        Else
            If mnuDtJt.Text = "动态" Then
                KeyA = "ODXJY"
                ' Overlay with animated gives "ODXJY" and "QDXJY".
                KeyQ = "QDXJY"
            Else
                KeyA = "OJXJY"
                KeyQ = "QJXJY"
            End If
        End If

        GetPicPage(KeyA, KeyQ)
    End Sub

    ''' <summary>
    ''' The category code in this handler's keys is JC, which does not follow from the handler name.
    ''' </summary>
    Private Sub mnuXwjz_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuXwjz.Click
        Dim KeyA, KeyQ As String
        If mnuBjQj.Text = "背景" Then
            If mnuDtJt.Text = "动态" Then
                ' Background with animated gives "BDXJC" from B, D, X and the code JC.
                KeyA = "BDXJC"
            Else
                KeyA = "BJXJC"
            End If
            KeyQ = Nothing
        Else
            If mnuDtJt.Text = "动态" Then
                KeyA = "ODXJC"
                KeyQ = "QDXJC"
            Else
                ' Overlay with still gives "OJXJC" and "QJXJC".
                KeyA = "OJXJC"
                KeyQ = "QJXJC"
            End If
        End If

        GetPicPage(KeyA, KeyQ)
    End Sub

    ''' <summary>
    ''' The category code in this handler's keys is JL, which does not follow from the handler name.
    ''' </summary>
    Private Sub mnuXwjw_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuXwjw.Click
        Dim KeyA, KeyQ As String
        If mnuBjQj.Text = "背景" Then
            If mnuDtJt.Text = "动态" Then
                ' "BDXJL" differs from mnuXwxl's "BDXXL" only in its fourth letter, so the first
                ' letter of the category code is what separates these two catalogue pages.
                KeyA = "BDXJL"
            Else
                KeyA = "BJXJL"
            End If
            KeyQ = Nothing
        Else
            If mnuDtJt.Text = "动态" Then
                KeyA = "ODXJL"
                KeyQ = "QDXJL"
            Else
                ' Overlay with still gives "OJXJL" and "QJXJL".
                KeyA = "OJXJL"
                KeyQ = "QJXJL"
            End If
        End If

        GetPicPage(KeyA, KeyQ)
    End Sub

    ''' <summary>
    ''' The category code SC follows the handler name. Overlay with animated yields "ODXSC" and
    ''' "QDXSC".
    ''' </summary>
    Private Sub mnuXwsc_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuXwsc.Click
        Dim KeyA, KeyQ As String
        If mnuBjQj.Text = "背景" Then
            If mnuDtJt.Text = "动态" Then
                KeyA = "BDXSC"
            Else
                KeyA = "BJXSC"
            End If
            KeyQ = Nothing
        Else
            If mnuDtJt.Text = "动态" Then
                KeyA = "ODXSC"
                KeyQ = "QDXSC"
            Else
                KeyA = "OJXSC"
                KeyQ = "QJXSC"
            End If
        End If

        GetPicPage(KeyA, KeyQ)
    End Sub

    Private Sub mnuXwsm_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuXwsm.Click
        Dim KeyA, KeyQ As String
        If mnuBjQj.Text = "背景" Then
            If mnuDtJt.Text = "动态" Then
                ' Background with animated gives "BDXSM", and the call receives Nothing as its
                ' second key.
                KeyA = "BDXSM"
            Else
                KeyA = "BJXSM"
            End If
            KeyQ = Nothing
        Else
            If mnuDtJt.Text = "动态" Then
                KeyA = "ODXSM"
                KeyQ = "QDXSM"
            Else
                KeyA = "OJXSM"
                KeyQ = "QJXSM"
            End If
        End If

        GetPicPage(KeyA, KeyQ)
    End Sub

    ''' <summary>
    ''' This handler uses the code WY, while mnuXwyw uses the same letters reversed as YW. A mix-up
    ''' between the two would load the other category rather than fail.
    ''' </summary>
    Private Sub mnuXwwy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuXwwy.Click
        Dim KeyA, KeyQ As String
        If mnuBjQj.Text = "背景" Then
            If mnuDtJt.Text = "动态" Then
                KeyA = "BDXWY"
            Else
                KeyA = "BJXWY"
            End If
            KeyQ = Nothing
        Else
            If mnuDtJt.Text = "动态" Then
                KeyA = "ODXWY"
                KeyQ = "QDXWY"
            Else
                ' Overlay with still gives "OJXWY" and "QJXWY".
                KeyA = "OJXWY"
                KeyQ = "QJXWY"
            End If
        End If

        GetPicPage(KeyA, KeyQ)
    End Sub

    Private Sub mnuXwty_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuXwty.Click
        Dim KeyA, KeyQ As String
        If mnuBjQj.Text = "背景" Then
            ' Background with animated gives "BDXTY" from the code TY.
            If mnuDtJt.Text = "动态" Then
                KeyA = "BDXTY"
            Else
                KeyA = "BJXTY"
            End If
            KeyQ = Nothing
        Else
            If mnuDtJt.Text = "动态" Then
                KeyA = "ODXTY"
                KeyQ = "QDXTY"
            Else
                KeyA = "OJXTY"
                KeyQ = "QJXTY"
            End If
        End If

        GetPicPage(KeyA, KeyQ)
    End Sub

    ''' <summary>
    ''' The code YW mirrors mnuXwwy's WY. "BDXYW" and "BDXWY" are therefore different keys.
    ''' </summary>
    Private Sub mnuXwyw_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuXwyw.Click
        Dim KeyA, KeyQ As String
        If mnuBjQj.Text = "背景" Then
            If mnuDtJt.Text = "动态" Then
                KeyA = "BDXYW"
            Else
                KeyA = "BJXYW"
            End If
            KeyQ = Nothing
        Else
            If mnuDtJt.Text = "动态" Then
                KeyA = "ODXYW"
                KeyQ = "QDXYW"
            Else
                KeyA = "OJXYW"
                ' The Q key for overlay with still is "QJXYW".
                KeyQ = "QJXYW"
            End If
        End If

        GetPicPage(KeyA, KeyQ)
    End Sub

    Private Sub mnuXwzf_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuXwzf.Click
        Dim KeyA, KeyQ As String
        If mnuBjQj.Text = "背景" Then
            If mnuDtJt.Text = "动态" Then
                ' Background with animated gives "BDXZF".
                KeyA = "BDXZF"
            Else
                KeyA = "BJXZF"
            End If
            KeyQ = Nothing
        Else
            If mnuDtJt.Text = "动态" Then
                KeyA = "ODXZF"
                KeyQ = "QDXZF"
            Else
                KeyA = "OJXZF"
                KeyQ = "QJXZF"
            End If
        End If

        GetPicPage(KeyA, KeyQ)
    End Sub

    Private Sub mnuXwst_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuXwst.Click
        Dim KeyA, KeyQ As String
        If mnuBjQj.Text = "背景" Then
            If mnuDtJt.Text = "动态" Then
                ' Background with animated gives "BDXST". Still gives "BJXST".
                KeyA = "BDXST"
            Else
                KeyA = "BJXST"
            End If
            KeyQ = Nothing
        Else
            If mnuDtJt.Text = "动态" Then
                KeyA = "ODXST"
                KeyQ = "QDXST"
            Else
                KeyA = "OJXST"
                KeyQ = "QJXST"
            End If
        End If

        GetPicPage(KeyA, KeyQ)
    End Sub

    Private Sub mnuXwzc_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuXwzc.Click
        Dim KeyA, KeyQ As String
        If mnuBjQj.Text = "背景" Then
            If mnuDtJt.Text = "动态" Then
                ' Background with animated gives "BDXZC", one letter away from "BDXZD", the key of
                ' mnuXwzs.
                KeyA = "BDXZC"
            Else
                KeyA = "BJXZC"
            End If
            KeyQ = Nothing
        Else
            If mnuDtJt.Text = "动态" Then
                KeyA = "ODXZC"
                KeyQ = "QDXZC"
            Else
                KeyA = "OJXZC"
                KeyQ = "QJXZC"
            End If
        End If

        GetPicPage(KeyA, KeyQ)
    End Sub

    Private Sub mnuXwbf_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuXwbf.Click
        Dim KeyA, KeyQ As String
        If mnuBjQj.Text = "背景" Then
            If mnuDtJt.Text = "动态" Then
                ' Background with animated gives "BDXBF". The first B is the layer role and the
                ' second is the start of the code BF.
                KeyA = "BDXBF"
            Else
                KeyA = "BJXBF"
            End If
            KeyQ = Nothing
        Else
            If mnuDtJt.Text = "动态" Then
                KeyA = "ODXBF"
                KeyQ = "QDXBF"
            Else
                KeyA = "OJXBF"
                KeyQ = "QJXBF"
            End If
        End If

        GetPicPage(KeyA, KeyQ)
    End Sub

    Private Sub mnuXwsh_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuXwsh.Click
        Dim KeyA, KeyQ As String
        If mnuBjQj.Text = "背景" Then
            If mnuDtJt.Text = "动态" Then
                KeyA = "BDXSH"
            Else
                KeyA = "BJXSH"
            End If
            KeyQ = Nothing
        Else
            If mnuDtJt.Text = "动态" Then
                ' Overlay with animated gives "ODXSH" and "QDXSH".
                KeyA = "ODXSH"
                KeyQ = "QDXSH"
            Else
                KeyA = "OJXSH"
                KeyQ = "QJXSH"
            End If
        End If

        GetPicPage(KeyA, KeyQ)
    End Sub

    ''' <summary>
    ''' Handlers in the mnuQd group use Q as the third key letter. For example, overlay with
    ''' animated gives "ODQAL" and "QDQAL".
    ''' </summary>
    Private Sub mnuQdal_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuQdal.Click
        Dim KeyA, KeyQ As String
        If mnuBjQj.Text = "背景" Then
            If mnuDtJt.Text = "动态" Then
                ' Background with animated gives "BDQAL": B, D, the group letter Q, then AL.
                KeyA = "BDQAL"
            Else
                KeyA = "BJQAL"
            End If
            KeyQ = Nothing
        Else
            If mnuDtJt.Text = "动态" Then
                KeyA = "ODQAL"
                KeyQ = "QDQAL"
            Else
                KeyA = "OJQAL"
                KeyQ = "QJQAL"
            End If
        End If

        GetPicPage(KeyA, KeyQ)
    End Sub

    ''' <summary>
    ''' This handler's keys differ from mnuQdal's only in the last letter, X instead of L.
    ''' Background with animated gives "BDQAX".
    ''' </summary>
    Private Sub mnuQdax_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuQdax.Click
        Dim KeyA, KeyQ As String
        If mnuBjQj.Text = "背景" Then
            If mnuDtJt.Text = "动态" Then
                KeyA = "BDQAX"
            Else
                KeyA = "BJQAX"
            End If
            KeyQ = Nothing
        Else
            If mnuDtJt.Text = "动态" Then
                KeyA = "ODQAX"
                KeyQ = "QDQAX"
            Else
                KeyA = "OJQAX"
                KeyQ = "QJQAX"
            End If
        End If

        GetPicPage(KeyA, KeyQ)
    End Sub

    Private Sub mnuQdbs_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuQdbs.Click
        Dim KeyA, KeyQ As String
        If mnuBjQj.Text = "背景" Then
            If mnuDtJt.Text = "动态" Then
                KeyA = "BDQBS"
            Else
                KeyA = "BJQBS"
            End If
            KeyQ = Nothing
        Else
            If mnuDtJt.Text = "动态" Then
                ' Overlay with animated gives "ODQBS" and "QDQBS".
                KeyA = "ODQBS"
                KeyQ = "QDQBS"
            Else
                KeyA = "OJQBS"
                KeyQ = "QJQBS"
            End If
        End If

        GetPicPage(KeyA, KeyQ)
    End Sub

    Private Sub mnuQdfn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuQdfn.Click
        Dim KeyA, KeyQ As String
        If mnuBjQj.Text = "背景" Then
            If mnuDtJt.Text = "动态" Then
                ' Background with animated gives "BDQFN".
                KeyA = "BDQFN"
            Else
                KeyA = "BJQFN"
            End If
            KeyQ = Nothing
        Else
            If mnuDtJt.Text = "动态" Then
                KeyA = "ODQFN"
                KeyQ = "QDQFN"
            Else
                KeyA = "OJQFN"
                KeyQ = "QJQFN"
            End If
        End If

        GetPicPage(KeyA, KeyQ)
    End Sub

    Private Sub mnuQdjk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuQdjk.Click
        Dim KeyA, KeyQ As String
        If mnuBjQj.Text = "背景" Then
            If mnuDtJt.Text = "动态" Then
                ' Background with animated gives "BDQJK". The style J in still keys such as
                ' "BJQJK" sits apart from the J in the code.
                KeyA = "BDQJK"
            Else
                KeyA = "BJQJK"
            End If
            KeyQ = Nothing
        Else
            If mnuDtJt.Text = "动态" Then
                KeyA = "ODQJK"
                KeyQ = "QDQJK"
            Else
                KeyA = "OJQJK"
                KeyQ = "QJQJK"
            End If
        End If

        GetPicPage(KeyA, KeyQ)
    End Sub

    Private Sub mnuQdlm_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuQdlm.Click
        Dim KeyA, KeyQ As String
        If mnuBjQj.Text = "背景" Then
            If mnuDtJt.Text = "动态" Then
                ' Background with animated gives "BDQLM".
                KeyA = "BDQLM"
            Else
                KeyA = "BJQLM"
            End If
            KeyQ = Nothing
        Else
            If mnuDtJt.Text = "动态" Then
                KeyA = "ODQLM"
                KeyQ = "QDQLM"
            Else
                KeyA = "OJQLM"
                KeyQ = "QJQLM"
            End If
        End If

        GetPicPage(KeyA, KeyQ)
    End Sub

    Private Sub mnuQdsk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuQdsk.Click
        Dim KeyA, KeyQ As String
        If mnuBjQj.Text = "背景" Then
            If mnuDtJt.Text = "动态" Then
                KeyA = "BDQSK"
            Else
                KeyA = "BJQSK"
            End If
            KeyQ = Nothing
        Else
            If mnuDtJt.Text = "动态" Then
                KeyA = "ODQSK"
                KeyQ = "QDQSK"
            Else
                ' Overlay with still gives "OJQSK" and "QJQSK".
                KeyA = "OJQSK"
                KeyQ = "QJQSK"
            End If
        End If

        GetPicPage(KeyA, KeyQ)
    End Sub

    ''' <summary>
    ''' This handler shares the code XL with mnuXwxl. Only the group letter keeps "BDQXL" apart from
    ''' "BDXXL".
    ''' </summary>
    Private Sub mnuQdxl_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuQdxl.Click
        Dim KeyA, KeyQ As String
        If mnuBjQj.Text = "背景" Then
            If mnuDtJt.Text = "动态" Then
                KeyA = "BDQXL"
            Else
                KeyA = "BJQXL"
            End If
            KeyQ = Nothing
        Else
            If mnuDtJt.Text = "动态" Then
                KeyA = "ODQXL"
                KeyQ = "QDQXL"
            Else
                KeyA = "OJQXL"
                KeyQ = "QJQXL"
            End If
        End If

        GetPicPage(KeyA, KeyQ)
    End Sub

    Private Sub mnuQdyc_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuQdyc.Click
        Dim KeyA, KeyQ As String
        If mnuBjQj.Text = "背景" Then
            If mnuDtJt.Text = "动态" Then
                ' Background with animated gives "BDQYC".
                KeyA = "BDQYC"
            Else
                KeyA = "BJQYC"
            End If
            KeyQ = Nothing
        Else
            If mnuDtJt.Text = "动态" Then
                KeyA = "ODQYC"
                KeyQ = "QDQYC"
            Else
                KeyA = "OJQYC"
                KeyQ = "QJQYC"
            End If
        End If

        GetPicPage(KeyA, KeyQ)
    End Sub

    Private Sub mnuQdjj_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuQdjj.Click
        Dim KeyA, KeyQ As String
        If mnuBjQj.Text = "背景" Then
            If mnuDtJt.Text = "动态" Then
                KeyA = "BDQJJ"
            Else
                KeyA = "BJQJJ"
            End If
            KeyQ = Nothing
        Else
            If mnuDtJt.Text = "动态" Then
                KeyA = "ODQJJ"
                KeyQ = "QDQJJ"
            Else
                ' Overlay with still gives "OJQJJ": J for still, Q for the group, then the code
                ' JJ.
                KeyA = "OJQJJ"
                KeyQ = "QJQJJ"
            End If
        End If

        GetPicPage(KeyA, KeyQ)
    End Sub

    Private Sub mnuQdwx_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuQdwx.Click
        Dim KeyA, KeyQ As String
        If mnuBjQj.Text = "背景" Then
            If mnuDtJt.Text = "动态" Then
                ' Background with animated gives "BDQWX".
                KeyA = "BDQWX"
            Else
                KeyA = "BJQWX"
            End If
            KeyQ = Nothing
        Else
            If mnuDtJt.Text = "动态" Then
                KeyA = "ODQWX"
                KeyQ = "QDQWX"
            Else
                KeyA = "OJQWX"
                KeyQ = "QJQWX"
            End If
        End If

        GetPicPage(KeyA, KeyQ)
    End Sub

    Private Sub mnuQdgd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuQdgd.Click
        Dim KeyA, KeyQ As String
        If mnuBjQj.Text = "背景" Then
            If mnuDtJt.Text = "动态" Then
                ' Background with animated gives "BDQGD".
                KeyA = "BDQGD"
            Else
                KeyA = "BJQGD"
            End If
            KeyQ = Nothing
        Else
            If mnuDtJt.Text = "动态" Then
                KeyA = "ODQGD"
                KeyQ = "QDQGD"
            Else
                KeyA = "OJQGD"
                KeyQ = "QJQGD"
            End If
        End If

        GetPicPage(KeyA, KeyQ)
    End Sub

    Private Sub mnuQdqp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuQdqp.Click
        Dim KeyA, KeyQ As String
        If mnuBjQj.Text = "背景" Then
            If mnuDtJt.Text = "动态" Then
                KeyA = "BDQQP"
            Else
                KeyA = "BJQQP"
            End If
            KeyQ = Nothing
        Else
            If mnuDtJt.Text = "动态" Then
                ' With overlay and animated the second key is "QDQQP", with Q as layer role, group
                ' letter and first code letter, so position rather than letter decides each
                ' meaning.
                KeyA = "ODQQP"
                KeyQ = "QDQQP"
            Else
                KeyA = "OJQQP"
                KeyQ = "QJQQP"
            End If
        End If

        GetPicPage(KeyA, KeyQ)
    End Sub

    Private Sub mnuQdjp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuQdjp.Click
        Dim KeyA, KeyQ As String
        If mnuBjQj.Text = "背景" Then
            If mnuDtJt.Text = "动态" Then
                KeyA = "BDQJP"
            Else
                ' Background with still gives "BJQJP".
                KeyA = "BJQJP"
            End If
            KeyQ = Nothing
        Else
            If mnuDtJt.Text = "动态" Then
                KeyA = "ODQJP"
                KeyQ = "QDQJP"
            Else
                KeyA = "OJQJP"
                KeyQ = "QJQJP"
            End If
        End If

        GetPicPage(KeyA, KeyQ)
    End Sub

    Private Sub mnuQdnn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuQdnn.Click
        Dim KeyA, KeyQ As String
        If mnuBjQj.Text = "背景" Then
            If mnuDtJt.Text = "动态" Then
                KeyA = "BDQNN"
            Else
                KeyA = "BJQNN"
            End If
            KeyQ = Nothing
        Else
            If mnuDtJt.Text = "动态" Then
                ' Overlay with animated gives "ODQNN" and "QDQNN".
                KeyA = "ODQNN"
                KeyQ = "QDQNN"
            Else
                KeyA = "OJQNN"
                KeyQ = "QJQNN"
            End If
        End If

        GetPicPage(KeyA, KeyQ)
    End Sub

    ''' <summary>
    ''' Handlers in the mnuJg group use J as the third key letter. Keys such as "BJJTK" therefore
    ''' carry J twice, once for the still style and once for the group.
    ''' </summary>
    Private Sub mnuJgtk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuJgtk.Click
        Dim KeyA, KeyQ As String
        If mnuBjQj.Text = "背景" Then
            If mnuDtJt.Text = "动态" Then
                ' Background with animated gives "BDJTK": D for animated, then J for the group.
                KeyA = "BDJTK"
            Else
                KeyA = "BJJTK"
            End If
            KeyQ = Nothing
        Else
            If mnuDtJt.Text = "动态" Then
                KeyA = "ODJTK"
                KeyQ = "QDJTK"
            Else
                KeyA = "OJJTK"
                KeyQ = "QJJTK"
            End If
        End If

        GetPicPage(KeyA, KeyQ)
    End Sub

    ''' <summary>
    ''' This handler's code is YY, and mnuXwyy uses HY, so "BDJYY" cannot collide with a mnuXw key
    ''' even apart from the group letter.
    ''' </summary>
    Private Sub mnuJgyy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuJgyy.Click
        Dim KeyA, KeyQ As String
        If mnuBjQj.Text = "背景" Then
            If mnuDtJt.Text = "动态" Then
                KeyA = "BDJYY"
            Else
                KeyA = "BJJYY"
            End If
            KeyQ = Nothing
        Else
            If mnuDtJt.Text = "动态" Then
                KeyA = "ODJYY"
                KeyQ = "QDJYY"
            Else
                KeyA = "OJJYY"
                KeyQ = "QJJYY"
            End If
        End If

        GetPicPage(KeyA, KeyQ)
    End Sub

    Private Sub mnuJgsl_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuJgsl.Click
        Dim KeyA, KeyQ As String
        If mnuBjQj.Text = "背景" Then
            If mnuDtJt.Text = "动态" Then
                ' Background with animated gives "BDJSL".
                KeyA = "BDJSL"
            Else
                KeyA = "BJJSL"
            End If
            KeyQ = Nothing
        Else
            If mnuDtJt.Text = "动态" Then
                KeyA = "ODJSL"
                KeyQ = "QDJSL"
            Else
                KeyA = "OJJSL"
                KeyQ = "QJJSL"
            End If
        End If

        GetPicPage(KeyA, KeyQ)
    End Sub

    Private Sub mnuJghh_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuJghh.Click
        Dim KeyA, KeyQ As String
        If mnuBjQj.Text = "背景" Then
            If mnuDtJt.Text = "动态" Then
                ' Background with animated gives "BDJHH".
                KeyA = "BDJHH"
            Else
                KeyA = "BJJHH"
            End If
            KeyQ = Nothing
        Else
            If mnuDtJt.Text = "动态" Then
                KeyA = "ODJHH"
                KeyQ = "QDJHH"
            Else
                KeyA = "OJJHH"
                KeyQ = "QJJHH"
            End If
        End If

        GetPicPage(KeyA, KeyQ)
    End Sub

    Private Sub mnuJgjh_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuJgjh.Click
        Dim KeyA, KeyQ As String
        If mnuBjQj.Text = "背景" Then
            If mnuDtJt.Text = "动态" Then
                KeyA = "BDJJH"
            Else
                ' Background with still gives "BJJJH", with J in the style, group and code
                ' positions. Each letter is read by its position.
                KeyA = "BJJJH"
            End If
            KeyQ = Nothing
        Else
            If mnuDtJt.Text = "动态" Then
                KeyA = "ODJJH"
                KeyQ = "QDJJH"
            Else
                KeyA = "OJJJH"
                KeyQ = "QJJJH"
            End If
        End If

        GetPicPage(KeyA, KeyQ)
    End Sub

    Private Sub mnuJgcx_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuJgcx.Click
        Dim KeyA, KeyQ As String
        If mnuBjQj.Text = "背景" Then
            If mnuDtJt.Text = "动态" Then
                ' Background with animated gives "BDJCX".
                KeyA = "BDJCX"
            Else
                KeyA = "BJJCX"
            End If
            KeyQ = Nothing
        Else
            If mnuDtJt.Text = "动态" Then
                KeyA = "ODJCX"
                KeyQ = "QDJCX"
            Else
                KeyA = "OJJCX"
                KeyQ = "QJJCX"
            End If
        End If

        GetPicPage(KeyA, KeyQ)
    End Sub

    Private Sub mnuJgdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuJgdd.Click
        Dim KeyA, KeyQ As String
        If mnuBjQj.Text = "背景" Then
            If mnuDtJt.Text = "动态" Then
                ' Background with animated gives "BDJDD". The D in the second position is the
                ' style, and the last two are the code.
                KeyA = "BDJDD"
            Else
                KeyA = "BJJDD"
            End If
            KeyQ = Nothing
        Else
            If mnuDtJt.Text = "动态" Then
                KeyA = "ODJDD"
                KeyQ = "QDJDD"
            Else
                KeyA = "OJJDD"
                KeyQ = "QJJDD"
            End If
        End If

        GetPicPage(KeyA, KeyQ)
    End Sub

    ''' <summary>
    ''' The code DG differs from mnuJgdd's DD only in its last letter. Background with animated
    ''' gives "BDJDG".
    ''' </summary>
    Private Sub mnuJgdg_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuJgdg.Click
        Dim KeyA, KeyQ As String
        If mnuBjQj.Text = "背景" Then
            If mnuDtJt.Text = "动态" Then
                KeyA = "BDJDG"
            Else
                KeyA = "BJJDG"
            End If
            KeyQ = Nothing
        Else
            If mnuDtJt.Text = "动态" Then
                KeyA = "ODJDG"
                KeyQ = "QDJDG"
            Else
                ' Overlay with still gives "OJJDG" and "QJJDG".
                KeyA = "OJJDG"
                KeyQ = "QJJDG"
            End If
        End If

        ' As in every handler here, the two keys go straight to GetPicPage, and the handler
        ' changes no state of its own.
        GetPicPage(KeyA, KeyQ)
    End Sub

End Class
