' Produces the HTML and JavaScript for a three.js WebGL viewer, and turns lists of xTriangle into
' script statements that load up to two meshes into it. BuildViewerHtml gives a page whose
' top-level script defines setMeshes and the display toggles as globals. The host loads that page
' first, then runs a statement from BuildSetMeshesJsonFromTriangles or
' BuildSetMeshesJson_FromEgsa. Both builders flatten each triangle into nine numbers and write
' them as a Float32Array literal with no index buffer. For the Egsa path, ComputeEgsaOffsets must
' run first over both lists, so the two meshes are shifted by the same amounts. BuildAxesDemoHtml
' is a separate page that draws a cube and axis lines.
Imports System.Globalization
Imports System.Text
Imports lorlefen.Class_XomatismoiLorlefen

Public Class Class_Xomatismoi3D

    ''' <summary>
    ''' The page keeps mesh A and mesh B as A_state and B_state. Each call to setMeshes or
    ''' setMeshesFromFloats disposes the previous groups before refreshOverlays rebuilds them, so
    ''' repeated calls replace the meshes rather than add to them. Mesh A is drawn in a blue tone
    ''' and mesh B in an orange tone. Both are transparent, with opacity 0.45, and double-sided by
    ''' default.
    ''' </summary>
    Public Shared Function BuildViewerHtml() As String
        ' Script order matters here: the three.js scripts load before the inline script, and
        ' functions declared at the script's top level become window properties, which the emitted
        ' window.setMeshes statements rely on. setMeshOpacity clamps to the range 0.05 to 1.0, so
        ' 2 becomes 1.0 and 0 becomes 0.05. updateMaterials then applies opacity, flat shading and
        ' side to every mesh that has a material. setMeshesFromFloats keeps a mesh only when both
        ' its positions and its indices are given; otherwise that slot becomes null and no mesh is
        ' drawn for it.
        Return "<!DOCTYPE html><html><head><meta charset='utf-8'>" &
        "<script src='https://unpkg.com/three@0.158.0/build/three.min.js'></script>" &
        "<script src='https://unpkg.com/three@0.158.0/examples/js/controls/OrbitControls.js'></script>" &
        "<style>html,body{margin:0;height:100%;background:#1e1e1e;}" &
        "#viewer{height:100%;width:100%;}</style>" &
        "</head><body><div id='viewer'></div><script>" &
       " if(!window.THREE||typeof THREE.OrbitControls !== 'function') {" &
       " if(!window.THREE){alert('THREE.min.js den fortothike');}" &
       " if(!THREE.OrbitControls){alert('OrbitControls.js den fortothike');}" &
       "}else if(!THREE.OrbitControls){" &
       "/* Shim ana periptosi pou AddPreventDefaultSmoothClose() city uncommented sta Form1.vb. Sto hidden init to OrbitControls pou sortaret ektos sunartisis */" &
       " THREE.OrbitControls = function(camera, dom){" &
       "   var self = this;" &
       "  this.object=camera; this.domElement=dom||document;" &
       "   this.enabled=true; this.enableDamping=false; this.dampingFactor=0.0; this.enableZoom=true; this.enablePan=true;" &
       "   this.target=new THREE.Vector3(); this.update=function(){};" &
       "    var isDown=false, lastX=0, lastY=0;" &
       "   var sph=new THREE.Spherical(); var scratchOffset=new THREE.Vector3(); var scratchTarget=new THREE.Vector3();" &
       "    this.addEventListener=function(){};" &
       "   function updateFromCamera(){ var offset=scratchOffset.copy(self.object.position).sub(self.target); sph.setFromVector3(offset); }" &
       "   function applyToCamera(){ scratchOffset.setFromSpherical(sph); self.object.position.copy(self.target).add(scratchOffset); self.object.lookAt(self.target); }" &
       "   this.rotateLeft=function(rad){ sph.theta -= rad; };  /* dexia-aristera */" &
       "   this.rotateUp  =function(rad){ sph.phi   -= rad; };  /* pano-kato */" &
       "   function eventsOn(){" &
       "      var cv=self.domElement;" &
       "       cv.addEventListener('mousedown', function(ev){ isDown=true; lastX=ev.clientX; lastY=ev.clientY; });" &
       "      document.addEventListener('mouseup', function(){ isDown=false; });" &
       "      document.addEventListener('mousemove', function(ev){" &
       "         if(!isDown) return;" &
       "          var dx=ev.clientX-lastX, dy=ev.clientY-lastY; lastX=ev.clientX; lastY=ev.clientY;" &
       "           var rx=dx/cv.clientWidth , ry=dy/cv.clientHeight;" &
       "            if(self.enablePan){ self.rotateLeft(rx*2*Math.PI); self.rotateUp(ry*2*Math.PI); }" &
       "             updateFromCamera(); applyToCamera();" &
       "            self.update(); });" &
       "           cv.addEventListener('wheel', function(ev){" &
       "              if(!self.enableZoom) return; ev.preventDefault();" &
       "                var dir=(ev.deltaY>0)?1.0:-1.0;" &
       "                var factor=1.0+(self.dampingFactor*dir);" &
       "                 sph.radius=Math.max(0.1, sph.radius*factor);" &
       "                 applyToCamera(); self.update(); },{passive:false});" &
       "     }" &
       "    /* oi sunartiseis updateFromCamera() kai applyToCamera() exoun IDIO osmi. Xreiazomai kati kai mesa kai expose gia na xeri afta pou kanei h updateFromCamera() */" &
       "     updateFromCamera=function(){ var offset=scratchOffset.copy(self.object.position).sub(self.target); sph.setFromVector3(offset); };" &
       "     applyToCamera=function(){ scratchOffset.setFromSpherical(sph); self.object.position.copy(self.target).add(scratchOffset); self.object.lookAt(self.target); };" &
       "    eventsOn();" &
       "  };" &
       "}" &
       "var container=document.getElementById('viewer');" &
       "var scene=new THREE.Scene(); scene.background=new THREE.Color(0x999999);" &
       "var w=window.innerWidth,h=window.innerHeight; var camera=new THREE.PerspectiveCamera(60,w/h,0.1,10000);" &
       "camera.position.set(200,200,200); camera.up.set(0,1,0);" &
       "var renderer=new THREE.WebGLRenderer({antialias:true}); renderer.setSize(w,h);" &
       "container.appendChild(renderer.domElement);" &
       "var controls=new THREE.OrbitControls(camera,renderer.domElement);" &
       "controls.enableDamping=true; controls.dampingFactor=0.08;" &
       "controls.updateCamera();" &
       "controls.enableZoom=true; controls.enablePan=true;" &
       "scene.add(new THREE.AmbientLight(0xffffff,0.9)); var dl=new THREE.DirectionalLight(0xffffff,0.8); dl.position.set(120,200,90); scene.add(dl);" &
        "var ry=window.devicePixelRatio||1; renderer.setPixelRatio(ry);" &
       "camera.lookAt(0,0,0); controls.target=new THREE.Vector3(0,0,0); controls.update();" &
       "function loop(){ requestAnimationFrame(loop); controls.update(); renderer.render(scene,camera); } loop();" &
       "var viewRadius=250; function setView(r){ viewRadius=Math.max(10,r); }" &
       "var A_state=null,B_state=null,NORMALS_ENABLED=true,SHADING_ENABLED=true,MESH_OPACITY=0.45,DOUBLE_SIDE=true,AXES_VISIBLE=true;var A_vStart=0,B_vStart=0;var A_vCount=0,B_vCount=0;" &
       "function makeMesh(geom, col){" &
         "var g=new THREE.BufferGeometry();" &
         "g.setAttribute('position',new THREE.BufferAttribute(geom.positions,3));" &
         "if(geom.indices) g.setIndex(new THREE.BufferAttribute(geom.indices,1));" &
         "if(geom.normals) g.setAttribute('normal', new THREE.BufferAttribute(geom.normals,3));" &
         "var m=new THREE.MeshStandardMaterial({color:col,transparent:true,opacity:MESH_OPACITY,side:DOUBLE_SIDE?THREE.DoubleSide:THREE.FrontSide,metalness:0.05,roughness:0.8,flatShading:!SHADING_ENABLED});" &
         "var mesh=new THREE.Mesh(g,m); return mesh; }" &
       "function updateMaterials(){ scene.traverse(function(o){ if(o.isMesh && o.material){ o.material.opacity=MESH_OPACITY; o.material.flatShading=!SHADING_ENABLED; o.material.side=DOUBLE_SIDE?THREE.DoubleSide:THREE.FrontSide; o.material.needsUpdate=true; } }); }" &
       "function setShading(m){ SHADING_ENABLED=!!m; updateMaterials(); }" &
       "function setDoubleSide(m){ DOUBLE_SIDE=!!m; updateMaterials(); }" &
       "function toggleAxes(){" &
           "AXES_VISIBLE=!AXES_VISIBLE;" &
           "AXES.visible=AXES_VISIBLE;" &
           "if(AXES_VISIBLE){ refreshOverlays(); }" &
       "}" &
       "function setMeshOpacity(op){ MESH_OPACITY=Math.max(0.05,Math.min(1.0,op)); updateMaterials(); }" &
       "window.setMeshOpacity=setMeshOpacity;" &
       "window.setShading=setShading;" &
       "window.setDoubleSide=setDoubleSide;" &
       "window.toggleAxes=toggleAxes;" &
       "function setZUp(zup){ camera.up.set(0, zup?0:1, zup?1:0); controls.update(); }" &
 "function disposeGroup(g){ if(!g) return;" &
       "g.traverse(function(o){ if(o.isMesh){ if(o.geometry) o.geometry.dispose(); if(o.material) o.material.dispose(); } if(o.isLineSegments||o.isLine){ if(o.geometry) o.geometry.dispose(); if(o.material) o.material.dispose(); } if(o.isGroup && o!==g){ } });" &
       "if(g.parent) g.parent.remove(g); }" &
       "function computeVertexNormals(pos, idx){" &
        "const nVerts = (pos.length/3)|0;" &
        "const nx = new Float32Array(nVerts), ny = new Float32Array(nVerts), nz = new Float32Array(nVerts);" &
        "function add(t, ax, ay, az){ if(!ark[t]) { ark[t]=new Float32Array(nVerts); } var arr=ark[t];" &
            "var u=new Float32Array(nVerts); ark[t]=u; u[i]+=ax; arr[i]+=ay; arr[i+1]+=az; }" &
        "var ark={};" &
        "for(var k=0;k<idx.length;k+=3){ ia=idx[k], ib=idx[k+1], ic=idx[k+2];" &
            "ax=pos[ia*3], ay=pos[ia*3+1], az=pos[ia*3+2];" &
            "bx=pos[ib*3], by=pos[ib*3+1], bz=pos[ib*3+2];" &
            "cx=pos[ic*3], cy=pos[ic*3+1], cz=pos[ic*3+2];" &
            "ux=bx-ax, uy=by-ay, uz=bz-az;" &
            "vx=cx-ax, vy=cy-ay, vz=cz-az;" &
            "add(nx,ux,uy,uz); add(ny,ux,uy,uz); add(nz,ux,uy,uz);" &
            "add(nx,vx,vy,vz); add(ny,vx,vy,vz); add(nz,vx,vy,vz); }" &
        "for(var i=0;i<nVerts;i++){ var L=Math.hypot(nx[i],ny[i],nz[i]); if(L>0){ nx[i]/=L; ny[i]/=L; nz[i]/=L; } }" &
        "return new Float32Array(nVerts*3);" &
       "}" &
       "function processMeshGeom(geomObj){" &
         "if(!geomObj) return null;" &
         "return geomObj;" &
       "}" &
       "function setMeshes(A_obj, B_obj){" &
           "disposeGroup(A_group); disposeGroup(MESH_A_GROUP);" &
           "disposeGroup(B_group); disposeGroup(MESH_B_GROUP_LINES);" &
           "A_state=A_obj; B_state=B_obj;" &
           "refreshOverlays();" &
       "}" &
       "function setEdgesOverMeshesEnabled(on, offset){ EDGES_OVER_MESHES_ENABLED = !!on; if(typeof offset==='number') EDGES_OVER_MESHES_OFFSET=offset; }" &
       "window.setEdgesOverMeshesEnabled = setEdgesOverMeshesEnabled;" &
       "var A_group=null,B_group=null,MESH_A_GROUP=null,MESH_B_GROUP_LINES=null;" &
       "function refreshOverlays(){ disposeGroup(A_group); disposeGroup(B_group); A_group=null; B_group=null;" &
           "var ga=processMeshGeom(A_state), gb=processMeshGeom(B_state);" &
           "if(ga){ A_group=new THREE.Group(); A_group.add(makeMesh(ga,0x3399ff)); scene.add(A_group); }" &
           "if(gb){ B_group=new THREE.Group(); B_group.add(makeMesh(gb,0xff9933)); scene.add(B_group); } }" &
" function drawAxes(n){ if(AXES){ scene.remove(AXES); var L=(n|0)||AXES.geometry.getAttribute('position').count/2; scene.add(AXES);} }" &
"window.drawAxes=drawAxes;" &
       "function setMeshesFromFloats(A_pos, A_idx, B_pos, B_idx){" &
           "disposeGroup(A_group); disposeGroup(MESH_A_GROUP);" &
           "disposeGroup(B_group); disposeGroup(MESH_B_GROUP_LINES);" &
           "A_state=(A_pos&&A_idx)?{positions:A_pos,indices:A_idx}:null;" &
           "B_state=(B_pos&&B_idx)?{positions:B_pos,indices:B_idx}:null;" &
           "refreshOverlays();" &
       "}" &
       "var AXES=new THREE.AxesHelper(viewRadius); AXES.visible=AXES_VISIBLE; scene.add(AXES);" &
       "</script></body></html>"
    End Function

    ''' <summary>
    ''' Writes three numbers per vertex and nine per triangle, in the order Vertice1, Vertice2,
    ''' Vertice3, so a list of two triangles yields 18 values. With zAsUp the Y and Z values trade
    ''' places, so the vertex (1, 2, 3) becomes 1, 3, 2 and the source Z lands on the viewer's Y
    ''' axis, which the page uses as up.
    ''' </summary>
    Public Shared Function FlattenTriangles(tris As List(Of xTriangle), Optional zAsUp As Boolean = False) As List(Of Double)
        ' Epistrefei vertices me seira: X,Z,Y an zAsUp=True (gia na mpei Z panw)
        'alliws X,Y,Z
        Dim res As New List(Of Double)(If(tris Is Nothing, 0, tris.Count * 9))
        ' A Nothing list gives an empty result, which the builders turn into an empty
        ' Float32Array, so the page gets a mesh with no vertices rather than an error.
        If tris Is Nothing Then Return res
        For Each t In tris
            ' Swapping Y and Z is a mirror image, so with zAsUp the winding of each triangle seen
            ' from the viewer is reversed. The viewer draws both sides by default, which hides
            ' this until double-sided drawing is turned off.
            Dim pts = New xPoint() {t.Vertice1, t.Vertice2, t.Vertice3}
            For i As Integer = 0 To 2
                If zAsUp Then
                    ' Z-up: (X,Z,Y)
                    res.Add(pts(i).X)
                    res.Add(pts(i).Z)
                    res.Add(pts(i).Y)
                Else
                    ' (X,Y,Z)
                    res.Add(pts(i).X)
                    res.Add(pts(i).Y)
                    res.Add(pts(i).Z)
                End If
            Next
        Next
        Return res
    End Function

#Region "Epilogi an tha einai Z panw h ano Y"
    ''' <summary>
    ''' Emits a JavaScript call, not pure JSON, because the objects hold a Float32Array constructor.
    ''' indices is null, so makeMesh builds non-indexed geometry in which every three consecutive
    ''' vertices form one triangle. The count of numbers is therefore always a multiple of nine.
    ''' </summary>
    Public Shared Function BuildSetMeshesJsonFromTriangles(triA As List(Of xTriangle), triB As List(Of xTriangle), Optional zAsUp As Boolean = False) As String
        Dim A = FlattenTriangles(triA, zAsUp)
        Dim B = FlattenTriangles(triB, zAsUp)
        ' Numbers are written with the invariant culture so the decimal separator is always a dot.
        ' Under a culture such as Greek, 1.5 would print as 1,5 and split into two array entries.
        Dim ci As CultureInfo = CultureInfo.InvariantCulture

        ' A
        Dim sbA As New StringBuilder()
        ' The values pass through Float32Array, which keeps about seven significant digits, so
        ' large projected coordinates lose precision in the viewer. The Egsa path subtracts
        ' offsets first, which keeps the values near zero.
        sbA.Append("{ positions: new Float32Array([")
        For i As Integer = 0 To A.Count - 1
            If i > 0 Then sbA.Append(",")
            sbA.Append(A(i).ToString(ci))
        Next
        sbA.Append("]), indices: null }")

        ' B
        Dim sbB As New StringBuilder()
        sbB.Append("{ positions: new Float32Array([")
        For i As Integer = 0 To B.Count - 1
            If i > 0 Then sbB.Append(",")
            sbB.Append(B(i).ToString(ci))
        Next
        sbB.Append("]), indices: null }")

        ' The result only works after the BuildViewerHtml page has run its script, since setMeshes
        ' is defined there. A's text goes into the first argument and B's into the second.
        Return String.Format("window.setMeshes({0}, {1});", sbA.ToString(), sbB.ToString())
    End Function
#End Region

#Region "Epilogi offsets xiasmou gia to Egsa"
    ''' <summary>
    ''' Scans every vertex of both lists in one pass, so A and B share one frame and stay aligned
    ''' with each other after the shift. Only the smallest Z is tracked, because the vertical offset
    ''' puts the lowest point at zero.
    ''' </summary>
    Public Shared Sub ComputeEgsaOffsets(allA As List(Of xTriangle), allB As List(Of xTriangle), ByRef offX As Double, ByRef offYNorth As Double, ByRef offZmin As Double)
        Dim minX As Double, maxX As Double, minY As Double, maxY As Double, minZ As Double
        Dim first As Boolean = True

        ' Nothing lists are skipped. If both lists are Nothing or empty, first stays True and all
        ' three outputs end as 0, so the later flattening leaves coordinates unshifted.
        For Each tlist In New List(Of List(Of xTriangle))({allA, allB})
            If tlist Is Nothing Then Continue For
            For Each t In tlist
                Dim pts = New xPoint() {t.Vertice1, t.Vertice2, t.Vertice3}
                For Each p In pts
                    ' The first vertex seeds all bounds, so no sentinel values such as
                    ' Double.MaxValue are needed.
                    If first Then
                        minX = p.X
                        maxX = p.X
                        minY = p.Y
                        maxY = p.Y
                        minZ = p.Z
                        first = False
                    Else
                        If p.X < minX Then minX = p.X
                        If p.X > maxX Then maxX = p.X
                        If p.Y < minY Then minY = p.Y
                        If p.Y > maxY Then maxY = p.Y
                        If p.Z < minZ Then minZ = p.Z
                    End If
                Next
            Next
        Next

        ' Offsets: meso X, meso Y, kato Z
        offX = (minX + maxX) / 2
        ' Example: X from 100 to 300 and Y from 4000 to 4200 give offX 200 and offYNorth 4100, the
        ' centre of the footprint. offZmin is the lowest height, so the shifted model sits centred
        ' on the origin with its lowest point at height zero.
        offYNorth = (minY + maxY) / 2
        offZmin = minZ
    End Sub

    ''' <summary>
    ''' Unlike FlattenTriangles, this always writes X, Z, Y, so source heights become the viewer's
    ''' up axis. Example: the vertex (250, 4010, 12) with offsets 200, 3950 and 10 yields 50, 2, 60.
    ''' </summary>
    Public Shared Function FlattenTrianglesEgsa(tris As List(Of xTriangle),
                                                offX As Double, offYNorth As Double, offZmin As Double) As List(Of Double)
        Dim res As New List(Of Double)(If(tris Is Nothing, 0, tris.Count * 9))
        If tris Is Nothing Then Return res

        For Each t In tris
            Dim pts = New xPoint() {t.Vertice1, t.Vertice2, t.Vertice3}
            For i As Integer = 0 To 2
                ' X -> X - offX, Z -> Z - offZmin, Y -> Y - offYNorth
                Dim x As Double = pts(i).X - offX
                Dim z As Double = pts(i).Z - offZmin
                Dim y As Double = pts(i).Y - offYNorth
                res.Add(x)
                res.Add(z)
                res.Add(y)
            Next
        Next
        Return res
    End Function

    ''' <summary>
    ''' Gives the same output shape as BuildSetMeshesJsonFromTriangles. The offsets are applied
    ''' identically to both lists, which keeps A and B registered when they come from
    ''' ComputeEgsaOffsets over the same two lists.
    ''' </summary>
    Public Shared Function BuildSetMeshesJson_FromEgsa(triA As List(Of xTriangle),
                                                   triB As List(Of xTriangle),
                                                   offX As Double, offYNorth As Double, offZmin As Double) As String
        Dim A = FlattenTrianglesEgsa(triA, offX, offYNorth, offZmin)
        Dim B = FlattenTrianglesEgsa(triB, offX, offYNorth, offZmin)
        Dim ci As CultureInfo = CultureInfo.InvariantCulture

        Dim sbA As New StringBuilder()
        sbA.Append("{ positions: new Float32Array([")
        For i As Integer = 0 To A.Count - 1
            If i > 0 Then sbA.Append(",")
            sbA.Append(A(i).ToString(ci))
        Next
        sbA.Append("]), indices: null }")

        Dim sbB As New StringBuilder()
        sbB.Append("{ positions: new Float32Array([")
        For i As Integer = 0 To B.Count - 1
            If i > 0 Then sbB.Append(",")
            sbB.Append(B(i).ToString(ci))
        Next
        sbB.Append("]), indices: null }")
        Return String.Format("window.setMeshes({0}, {1});", sbA.ToString(), sbB.ToString())
    End Function
#End Region

#Region "Paradeigma aksonon"
    ''' <summary>
    ''' Builds a standalone page that defines no setMeshes, so the mesh statements from the builders
    ''' have nothing to call there. All scene setup runs inside the window load handler, after the
    ''' external scripts have loaded, and it alerts and stops if THREE is missing.
    ''' </summary>
    Public Shared Function BuildAxesDemoHtml() As String
        Dim head = "<!DOCTYPE html><meta charset='utf-8'><style>html,body,#viewer{height:100%;margin:0} body{background:#1e1e23}</style>" & vbCrLf &
            "<div id='viewer'></div>" &
            "<script src='https://unpkg.com/three@0.158.0/build/three.min.js'></script>" &
            "<script src='https://unpkg.com/three@0.158.0/examples/js/controls/OrbitControls.js'></script>"
        ' Draws a 50-unit cube at the origin and four lines of length L, which is 160, running
        ' from the origin along plus and minus X and plus and minus Y; there is no Z line. Each
        ' line is a separate two-point THREE.Line built by the local line helper.
        Dim s = "<script>" &
            "window.addEventListener('load',function(){ if(!window.THREE){ alert('THREE den fortothike'); return; }" &
            "{var c=document.getElementById('viewer');{var w=window.innerWidth||c.clientWidth||800,h=window.innerHeight||c.clientHeight||600;}" &
            "var scene=new THREE.Scene(); scene.background=new THREE.Color(0x202020);" &
            "var camera=new THREE.PerspectiveCamera(60,w/h,0.1,10000); camera.position.set(400,300,400);" &
            "var renderer=new THREE.WebGLRenderer({antialias:true}); renderer.setSize(w,h); c.appendChild(renderer.domElement);" &
            "var controls=new THREE.OrbitControls(camera,renderer.domElement); controls.enableDamping=true; controls.dampingFactor=0.08; controls.enableZoom=true; controls.enablePan=true;" &
            "scene.add(new THREE.AmbientLight(0xffffff,0.9)); var dl=new THREE.DirectionalLight(0xffffff,0.8); dl.position.set(120,200,90); scene.add(dl);" &
            "var cube=new THREE.Mesh(new THREE.BoxGeometry(50,50,50), new THREE.MeshStandardMaterial({color:0x888888})); scene.add(cube);" &
            "var AXES=new THREE.Group(); AXES.name='sceneAxes'; scene.add(AXES);" &
            "var L=160;" &
            "function line(pos3,col){ var g=new THREE.BufferGeometry(); g.setAttribute('position',new THREE.Float32BufferAttribute(pos3,3)); var m=new THREE.LineBasicMaterial({color:col}); return new THREE.Line(g,m); }" &
            "AXES.add( line([0,0,0,  -L,0,0], 0xff2222) );" &
            "AXES.add( line([0,0,0,   L,0,0], 0x0000ff) );" &
            "AXES.add( line([0,0,0,  0,L,0], 0x0000ff) );" &
            "AXES.add( line([0,0,0,  0,-L,0], 0xfff00) );" &
            "controls.update();" &
            "function loop(){ requestAnimationFrame(loop); controls.update(); renderer.render(scene,camera); } loop();" &
            "}});</script>"
        ' The head part carries the style, the viewer div and the script tags, and the inline
        ' script follows them, so three.js is requested before the code that uses it.
        Return head & s
    End Function
#End Region

End Class
